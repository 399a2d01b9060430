' Stand-in for the commercial UI suite: the data grid, over a DataGridView hosted in GridControl.
' Written only from what the forms in src/ use.
Imports System.Drawing.Printing
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base

Namespace DevExpress.XtraGrid
    Public Class GridControlNavigator
        Public Property Margin As Padding
    End Class

    ''' <summary>Summary shown in the footer under a column.</summary>
    Public Class GridColumnSummaryItem
        Private _type As Data.SummaryItemType = Data.SummaryItemType.None
        Private _format As String = ""
        Friend Changed As Action

        Public Property SummaryType As Data.SummaryItemType
            Get
                Return _type
            End Get
            Set(value As Data.SummaryItemType)
                _type = value
                Changed?.Invoke()
            End Set
        End Property

        Public Property DisplayFormat As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = If(value, "")
                Changed?.Invoke()
            End Set
        End Property
    End Class

    ''' <summary>The inner grid; asks before the current row changes so an edited row can be validated (and kept).</summary>
    Friend Class GridSurface
        Inherits DataGridView
        Friend LeavingRow As Func(Of Integer, Boolean)

        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean,
                                                               validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            Dim row = CurrentCellAddress.Y
            If row >= 0 AndAlso rowIndex <> row AndAlso LeavingRow IsNot Nothing AndAlso Not LeavingRow(row) Then Return False
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function
    End Class

    ''' <summary>Hosts a DataGridView that fills it, plus a footer strip for the column summaries.</summary>
    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Public Const InvalidRowHandle As Integer = Integer.MinValue
        Private _source As Object, _view As BaseView
        Friend ReadOnly Grid As New GridSurface With {.Dock = DockStyle.Fill, .Name = "Grid"}
        Friend ReadOnly Footer As New Panel With {.Dock = DockStyle.Bottom, .Height = 22, .Visible = False, .Name = "Footer",
            .BorderStyle = BorderStyle.FixedSingle}

        Public Sub New()
            Grid.BindingContext = New BindingContext()
            Controls.Add(Grid)
            Controls.Add(Footer)
            ' Re-raises the inner grid's double-click as the GridControl's own DoubleClick. Once
            ' the handle exists, it is posted to run after the current message, whereas DevExpress
            ' raises it directly on the control.
            AddHandler Grid.DoubleClick, Sub() If IsHandleCreated Then BeginInvoke(New Action(Sub() OnDoubleClick(EventArgs.Empty))) Else OnDoubleClick(EventArgs.Empty)
        End Sub

        Public ReadOnly Property ViewCollection As New List(Of Views.Base.BaseView)()
        Public ReadOnly Property EmbeddedNavigator As New GridControlNavigator()
        ''' <summary>
        ''' Only stored here; no navigator bar is ever drawn, unlike DevExpress, which shows one
        ''' under the grid when this is True.
        ''' </summary>
        Public Property UseEmbeddedNavigator As Boolean

        Public Property MainView As BaseView
            Get
                Return _view
            End Get
            Set(value As BaseView)
                _view = value
                If value IsNot Nothing AndAlso value.GridControl IsNot Me Then value.GridControl = Me
            End Set
        End Property

        ''' <summary>A DataTable or DataView; the main view builds its columns from it.</summary>
        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value
                If _view IsNot Nothing Then _view.Bind(value)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class OptionsColumn
        Private _allowFocus As Boolean = True
        Friend Changed As Action

        ''' <summary>False: the column can't be focused or edited.</summary>
        Public Property AllowFocus As Boolean
            Get
                Return _allowFocus
            End Get
            Set(value As Boolean)
                _allowFocus = value
                Changed?.Invoke()
            End Set
        End Property
    End Class

    Public Class GridColumn
        Private _visible As Boolean = True
        Friend View As Views.Grid.GridView

        Public Sub New()
            Dim changed As Action = Sub() If View IsNot Nothing Then View.ApplyColumns()
            OptionsColumn.Changed = changed
            SummaryItem.Changed = Sub() If View IsNot Nothing Then View.RefreshFooter()
        End Sub

        Public Property FieldName As String = ""
        Public ReadOnly Property OptionsColumn As New OptionsColumn()
        Public ReadOnly Property DisplayFormat As New Utils.FormatInfo()
        Public ReadOnly Property SummaryItem As New GridColumnSummaryItem()

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If View IsNot Nothing Then View.ApplyColumns()
            End Set
        End Property

        ''' <summary>Sizes the column to fit its header and cells.</summary>
        Public Sub BestFit()
            Dim dc = If(View Is Nothing, Nothing, View.GridCol(Me))
            If dc IsNot Nothing AndAlso dc.Visible Then
                Try
                    dc.DataGridView.AutoResizeColumn(dc.Index, DataGridViewAutoSizeColumnMode.AllCells)
                Catch ex As InvalidOperationException
                End Try
            End If
        End Sub
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridColumn)

        ''' <summary>The column of that field (exact, then case-insensitive), or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return If(Find(Function(c) c.FieldName = fieldName),
                          Find(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)))
            End Get
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Class RowObjectEventArgs
        Inherits EventArgs
        Public ReadOnly RowHandle As Integer, Row As Object

        Public Sub New(rowHandle As Integer, row As Object)
            Me.RowHandle = rowHandle
            Me.Row = row
        End Sub
    End Class

    Public Class ValidateRowEventArgs
        Inherits RowObjectEventArgs
        Public Valid As Boolean = True, ErrorText As String = ""

        Public Sub New(rowHandle As Integer, row As Object)
            MyBase.New(rowHandle, row)
        End Sub
    End Class

    Public Class InvalidRowExceptionEventArgs
        Inherits EventArgs
        Public ReadOnly RowHandle As Integer
        Public ErrorText As String, ExceptionMode As XtraEditors.Controls.ExceptionMode = XtraEditors.Controls.ExceptionMode.DisplayError

        Public Sub New(rowHandle As Integer, errorText As String)
            Me.RowHandle = rowHandle
            Me.ErrorText = errorText
        End Sub
    End Class

    Public Class FocusedRowChangedEventArgs
        Inherits EventArgs
        Public ReadOnly PrevFocusedRowHandle, FocusedRowHandle As Integer

        Public Sub New(prevFocusedRowHandle As Integer, focusedRowHandle As Integer)
            Me.PrevFocusedRowHandle = prevFocusedRowHandle
            Me.FocusedRowHandle = focusedRowHandle
        End Sub
    End Class

    Public MustInherit Class BaseView
        Implements ISupportInitialize
        Private _control As GridControl

        Public Property Name As String = ""

        Public Property GridControl As GridControl
            Get
                Return _control
            End Get
            Set(value As GridControl)
                If value Is _control Then Return
                _control = value
                If value IsNot Nothing Then
                    Attach(value.Grid)
                    value.MainView = Me
                End If
            End Set
        End Property

        Friend MustOverride Sub Attach(grid As GridSurface)
        Friend MustOverride Sub Bind(source As Object)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Class GridOptionsBehavior
        ''' <summary>False makes the whole grid read-only.</summary>
        Public Property Editable As Boolean = True
    End Class

    Public Class GridOptionsView
        Private _footer As Boolean
        Friend Changed As Action

        ''' <summary>
        ''' ShowGroupPanel and ShowAutoFilterRow are only stored here, and no group panel or filter
        ''' row is drawn; DevExpress shows the group panel by default and a filter row when asked.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowAutoFilterRow As Boolean
        ''' <summary>
        ''' Either of these flags turns on one shared tint for alternating rows in ApplyColumns,
        ''' unlike DevExpress, which paints even and odd rows with their own appearances.
        ''' </summary>
        Public Property EnableAppearanceEvenRow As Boolean
        Public Property EnableAppearanceOddRow As Boolean

        ''' <summary>Shows the footer strip with the column summaries.</summary>
        Public Property ShowFooter As Boolean
            Get
                Return _footer
            End Get
            Set(value As Boolean)
                _footer = value
                Changed?.Invoke()
            End Set
        End Property
    End Class

    ''' <summary>Rows of the control's data source shown in its DataGridView; row handles are row indexes.</summary>
    Public Class GridView
        Inherits BaseView

        Private Const Invalid As Integer = Integer.MinValue
        Private _grid As GridSurface
        Private _binding, _settingValue As Boolean
        Private _lastFocus As Integer = Invalid, _lastCount As Integer, _dirtyRow As Integer = -1, _validatingRow As Integer = -1
        Private _updatedRow As DataRow ' reported as the focused row while RowUpdated runs

        Public Sub New()
            OptionsView.Changed = AddressOf RefreshFooter
        End Sub

        Public ReadOnly Property Columns As New GridColumnCollection()
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior()
        Public ReadOnly Property OptionsView As New GridOptionsView()

        Public Event FocusedRowChanged As EventHandler(Of FocusedRowChangedEventArgs)
        Public Event RowCountChanged As EventHandler
        Public Event ShowingEditor As CancelEventHandler
        Public Event ValidateRow As EventHandler(Of ValidateRowEventArgs)
        Public Event InvalidRowException As EventHandler(Of InvalidRowExceptionEventArgs)
        Public Event RowUpdated As EventHandler(Of RowObjectEventArgs)

        Friend Overrides Sub Attach(grid As GridSurface)
            If _grid IsNot Nothing Then Return
            _grid = grid
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.MultiSelect = False
            grid.RowHeadersWidth = 24
            AddHandler grid.CurrentCellChanged, AddressOf OnCurrentCellChanged
            AddHandler grid.RowsAdded, Sub() CheckRowCount()
            AddHandler grid.RowsRemoved, Sub() CheckRowCount()
            AddHandler grid.CellBeginEdit, AddressOf OnCellBeginEdit
            AddHandler grid.CellValueChanged, AddressOf OnCellValueChanged
            AddHandler grid.CurrentCellDirtyStateChanged, AddressOf OnDirtyStateChanged
            grid.LeavingRow = AddressOf OnLeavingRow
            AddHandler grid.Leave, AddressOf OnGridLeave
            AddHandler grid.CellFormatting, AddressOf OnCellFormatting
            AddHandler grid.DataBindingComplete, Sub() If Not _binding Then ApplyColumns() : RefreshFooter()
            AddHandler grid.DataError, Sub(s, e) e.ThrowException = False
            AddHandler grid.ColumnWidthChanged, Sub() PlaceFooter()
            AddHandler grid.Scroll, Sub() PlaceFooter()
            RefreshFooter()
        End Sub

        ''' <summary>Builds the columns from a new source (keeping existing columns of the same field) and focuses row 0.</summary>
        Friend Overrides Sub Bind(source As Object)
            If _grid Is Nothing Then Return
            Dim prev = _lastFocus
            _binding = True
            Try
                _dirtyRow = -1
                _updatedRow = Nothing
                If _grid.IsCurrentCellInEditMode Then _grid.CancelEdit()
                Dim table = If(TryCast(source, DataView)?.Table, TryCast(source, DataTable))
                If table IsNot Nothing Then
                    Dim old = Columns.ToList()
                    Columns.Clear()
                    For Each dcol As DataColumn In table.Columns
                        ' Every column of the new table gets a grid column, reusing the existing
                        ' one with the same field name and dropping any others. DevExpress instead
                        ' creates columns from the source only when the view has none, and leaves
                        ' existing columns as they are.
                        Dim gc = If(old.Find(Function(c) c.FieldName = dcol.ColumnName), New GridColumn With {.FieldName = dcol.ColumnName})
                        gc.View = Me
                        Columns.Add(gc)
                    Next
                End If
                _grid.DataSource = source
                ApplyColumns()
                If _grid.CurrentCell Is Nothing AndAlso RowCount > 0 Then
                    Dim c = PickColumn(-1)
                    If c >= 0 Then _grid.CurrentCell = _grid(c, 0)
                End If
            Finally
                _binding = False
            End Try
            Dim prevCount = _lastCount
            _lastFocus = RealFocus()
            _lastCount = RowCount
            RefreshFooter()
            If source IsNot Nothing OrElse prev <> _lastFocus Then RaiseEvent FocusedRowChanged(Me, New FocusedRowChangedEventArgs(prev, _lastFocus))
            If source IsNot Nothing OrElse prevCount <> _lastCount Then RaiseEvent RowCountChanged(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return If(_grid Is Nothing, 0, _grid.Rows.Count)
            End Get
        End Property

        ''' <summary>Index of the current row; setting it moves the current row and raises FocusedRowChanged.</summary>
        Public Property FocusedRowHandle As Integer
            Get
                If _updatedRow IsNot Nothing Then Return IndexOfRow(_updatedRow)
                Return RealFocus()
            End Get
            Set(value As Integer)
                If _grid Is Nothing OrElse value < 0 OrElse value >= RowCount Then Return
                Dim c = PickColumn(_grid.CurrentCellAddress.X)
                If c < 0 Then Return
                Try
                    _grid.CurrentCell = _grid(c, value)
                Catch ex As InvalidOperationException
                End Try
                CheckFocus()
            End Set
        End Property

        Public ReadOnly Property FocusedColumn As GridColumn
            Get
                If _grid Is Nothing OrElse _grid.CurrentCell Is Nothing Then Return Nothing
                Return ColumnOf(_grid.CurrentCell.OwningColumn)
            End Get
        End Property

        Public Function GetFocusedRowCellValue(fieldName As String) As Object
            If _updatedRow IsNot Nothing Then Return ValueOf(_updatedRow, fieldName)
            Return GetRowCellValue(RealFocus(), fieldName)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            Return ValueOf(RowOf(rowHandle), fieldName)
        End Function

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            Return RowOf(rowHandle)
        End Function

        ''' <summary>Writes into the data row behind the handle; the grid and footer show it.</summary>
        Public Sub SetRowCellValue(rowHandle As Integer, fieldName As String, value As Object)
            Dim r = RowOf(rowHandle)
            Dim c = If(r Is Nothing, Nothing, r.Table.Columns(fieldName))
            If c Is Nothing Then Return
            _settingValue = True
            Try
                r(c) = If(value, DBNull.Value)
            Finally
                _settingValue = False
            End Try
            _grid.InvalidateRow(rowHandle)
            RefreshFooter()
        End Sub

        ''' <summary>Shows (or with Nothing clears) an error on the column's cell of the focused row.</summary>
        Public Sub SetColumnError(column As GridColumn, errorText As String)
            Dim r = If(_validatingRow >= 0, _validatingRow, RealFocus())
            If r < 0 OrElse r >= RowCount Then Return
            Dim dc = If(column Is Nothing, Nothing, GridCol(column))
            If dc Is Nothing Then _grid.Rows(r).ErrorText = If(errorText, "") Else _grid.Rows(r).Cells(dc.Index).ErrorText = If(errorText, "")
        End Sub

        ''' <summary>Opens a print preview of the visible columns and rows, without blocking. With no valid
        ''' printer (where the standard preview can't lay out pages) the same pages are drawn into a plain window.</summary>
        Public Sub ShowPrintPreview()
            Dim doc As New PrintDocument With {.DocumentName = If(Name = "", "Grid", Name)}
            Dim nextRow = 0
            AddHandler doc.BeginPrint, Sub() nextRow = 0
            AddHandler doc.PrintPage, Sub(s, e) nextRow = PrintPage(e, nextRow)
            Dim dlg As Form
            If doc.PrinterSettings.IsValid Then
                dlg = New PrintPreviewDialog With {.Document = doc}
            Else
                Dim pages As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .WrapContents = False,
                    .FlowDirection = FlowDirection.TopDown, .BackColor = Color.DimGray}
                Dim page As New Rectangle(0, 0, 850, 1100), e As PrintPageEventArgs
                Do
                    Dim bmp As New Bitmap(page.Width, page.Height)
                    Using g = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        e = New PrintPageEventArgs(g, Rectangle.Inflate(page, -60, -60), page, Nothing)
                        nextRow = PrintPage(e, nextRow)
                    End Using
                    pages.Controls.Add(New PictureBox With {.Image = bmp, .Size = bmp.Size, .Margin = New Padding(12)})
                Loop While e.HasMorePages AndAlso pages.Controls.Count < 500
                dlg = New Form With {.Text = "Vista preliminar - " & doc.DocumentName, .ShowInTaskbar = False}
                dlg.Controls.Add(pages)
                AddHandler dlg.FormClosed, Sub()
                                               For Each pb In pages.Controls.OfType(Of PictureBox)()
                                                   pb.Image.Dispose()
                                               Next
                                           End Sub
            End If
            dlg.Size = New Size(920, 680)
            dlg.StartPosition = FormStartPosition.CenterScreen
            AddHandler dlg.FormClosed, Sub() doc.Dispose()
            dlg.Show()
        End Sub

        ' ---- internals ----

        Private Function RealFocus() As Integer
            If _grid Is Nothing Then Return Invalid
            Dim y = _grid.CurrentCellAddress.Y
            Return If(y >= 0 AndAlso y < RowCount, y, Invalid)
        End Function

        ''' <summary>
        ''' A handle is the DataGridView's row index, which after a header-click sort is the row's
        ''' place in the shown order. In DevExpress, a data row's handle is its index in the data
        ''' source.
        ''' </summary>
        Private Function RowOf(handle As Integer) As DataRow
            If _grid Is Nothing OrElse handle < 0 OrElse handle >= RowCount Then Return Nothing
            Dim o = _grid.Rows(handle).DataBoundItem
            Return If(TryCast(o, DataRow), TryCast(o, DataRowView)?.Row)
        End Function

        Private Function IndexOfRow(r As DataRow) As Integer
            For i = 0 To RowCount - 1
                If RowOf(i) Is r Then Return i
            Next
            Return Invalid
        End Function

        Private Shared Function ValueOf(r As DataRow, fieldName As String) As Object
            If r Is Nothing OrElse r.RowState = DataRowState.Deleted Then Return Nothing
            Dim c = r.Table.Columns(fieldName)
            Return If(c Is Nothing, Nothing, r(c))
        End Function

        Friend Function GridCol(gc As GridColumn) As DataGridViewColumn
            If _grid Is Nothing OrElse gc Is Nothing Then Return Nothing
            Return _grid.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.DataPropertyName = gc.FieldName)
        End Function

        Private Function ColumnOf(dc As DataGridViewColumn) As GridColumn
            Return Columns.Find(Function(c) c.FieldName = dc.DataPropertyName)
        End Function

        Private Function IsFocusable(index As Integer) As Boolean
            Dim gc = ColumnOf(_grid.Columns(index))
            Return gc Is Nothing OrElse gc.OptionsColumn.AllowFocus
        End Function

        ''' <summary>The preferred column when visible and focusable, else the first such column, else the first visible one.</summary>
        Private Function PickColumn(preferred As Integer, Optional exclude As Integer = -1) As Integer
            Dim cols = _grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso c.Index <> exclude).OrderBy(Function(c) c.DisplayIndex).ToList()
            If cols.Any(Function(c) c.Index = preferred) AndAlso IsFocusable(preferred) Then Return preferred
            Dim f = If(cols.FirstOrDefault(Function(c) IsFocusable(c.Index)), cols.FirstOrDefault())
            Return If(f Is Nothing, -1, f.Index)
        End Function

        Private Sub Post(action As Action)
            If _grid.IsHandleCreated Then _grid.BeginInvoke(action) Else action()
        End Sub

        Friend Sub ApplyColumns()
            If _grid Is Nothing Then Return
            If _grid.ReadOnly = OptionsBehavior.Editable Then _grid.ReadOnly = Not OptionsBehavior.Editable
            _grid.AlternatingRowsDefaultCellStyle.BackColor =
                If(OptionsView.EnableAppearanceEvenRow OrElse OptionsView.EnableAppearanceOddRow, Color.FromArgb(235, 241, 250), Color.Empty)
            For Each gc In Columns
                Dim dc = GridCol(gc)
                If dc Is Nothing Then Continue For
                If Not gc.Visible AndAlso dc.Visible AndAlso _grid.CurrentCellAddress.X = dc.Index Then
                    Dim t = PickColumn(-1, dc.Index)
                    If t >= 0 Then _grid.CurrentCell = _grid(t, _grid.CurrentCellAddress.Y)
                End If
                dc.Visible = gc.Visible
                Try
                    If OptionsBehavior.Editable Then dc.ReadOnly = Not gc.OptionsColumn.AllowFocus
                Catch ex As InvalidOperationException
                End Try
            Next
            If Not _binding Then EnsureFocusableCell()
            _grid.Invalidate()
            PlaceFooter()
        End Sub

        Private Sub EnsureFocusableCell()
            Dim a = _grid.CurrentCellAddress
            If a.X < 0 OrElse a.Y < 0 OrElse (_grid.Columns(a.X).Visible AndAlso IsFocusable(a.X)) Then Return
            Dim t = PickColumn(-1)
            If t >= 0 AndAlso t <> a.X Then
                Try
                    _grid.CurrentCell = _grid(t, a.Y)
                Catch ex As InvalidOperationException
                End Try
            End If
        End Sub

        Private Sub CheckFocus()
            Dim f = RealFocus()
            If f = _lastFocus Then Return
            Dim p = _lastFocus
            _lastFocus = f
            RaiseEvent FocusedRowChanged(Me, New FocusedRowChangedEventArgs(p, f))
        End Sub

        Private Sub CheckRowCount()
            If _binding OrElse RowCount = _lastCount Then Return
            _lastCount = RowCount
            RefreshFooter()
            RaiseEvent RowCountChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub OnCurrentCellChanged(sender As Object, e As EventArgs)
            If _binding Then Return
            Dim a = _grid.CurrentCellAddress
            If a.X >= 0 AndAlso Not IsFocusable(a.X) Then Post(AddressOf EnsureFocusableCell)
            CheckFocus()
        End Sub

        Private Sub OnCellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
            Dim args As New CancelEventArgs()
            RaiseEvent ShowingEditor(Me, args)
            If args.Cancel OrElse Not IsFocusable(e.ColumnIndex) Then e.Cancel = True
        End Sub

        Private Sub OnDirtyStateChanged(sender As Object, e As EventArgs)
            If _grid.IsCurrentCellDirty AndAlso TypeOf _grid.CurrentCell Is DataGridViewCheckBoxCell Then _grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Private Sub OnCellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If _binding OrElse _settingValue OrElse e.RowIndex < 0 Then Return
            _dirtyRow = e.RowIndex
            RefreshFooter()
        End Sub

        ''' <summary>Before the current row changes: commits the cell being edited and validates the row if it was edited.</summary>
        Private Function OnLeavingRow(row As Integer) As Boolean
            If _binding OrElse _grid.Disposing OrElse _grid.IsDisposed OrElse row >= RowCount Then Return True
            If _grid.IsCurrentCellInEditMode AndAlso Not _grid.EndEdit() Then Return False
            Return row <> _dirtyRow OrElse ValidateAndSave(row)
        End Function

        Private Sub OnGridLeave(sender As Object, e As EventArgs)
            If _binding Then Return
            If _grid.IsCurrentCellDirty Then _grid.EndEdit()
            If _dirtyRow >= 0 AndAlso _dirtyRow < RowCount Then ValidateAndSave(_dirtyRow)
        End Sub

        ''' <summary>Raises ValidateRow for an edited row; when valid, saves it and raises RowUpdated once the grid is idle.</summary>
        Private Function ValidateAndSave(rowIndex As Integer) As Boolean
            Dim drv = TryCast(_grid.Rows(rowIndex).DataBoundItem, DataRowView)
            Dim args As New ValidateRowEventArgs(rowIndex, drv)
            _validatingRow = rowIndex
            Try
                RaiseEvent ValidateRow(Me, args)
            Finally
                _validatingRow = -1
            End Try
            If Not args.Valid Then
                Dim ie As New InvalidRowExceptionEventArgs(rowIndex, If(args.ErrorText = "", "El renglón contiene valores no válidos.", args.ErrorText))
                RaiseEvent InvalidRowException(Me, ie)
                Select Case ie.ExceptionMode
                    Case XtraEditors.Controls.ExceptionMode.NoAction
                        Return False
                    Case XtraEditors.Controls.ExceptionMode.Ignore
                        If drv IsNot Nothing Then drv.CancelEdit()
                        _dirtyRow = -1
                        Return True
                    ' DisplayError and ThrowException both land here: an OK-only error box is
                    ' posted, the row stays current and nothing is thrown. DevExpress throws for
                    ' ThrowException, and for DisplayError asks whether to correct the value,
                    ' discarding the edits on No.
                    Case Else
                        Post(Sub() XtraEditors.XtraMessageBox.Show(ie.ErrorText, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error))
                        Return False
                End Select
            End If
            _dirtyRow = -1
            Post(Sub() RaiseUpdated(drv))
            Return True
        End Function

        Private Sub RaiseUpdated(drv As DataRowView)
            If drv Is Nothing Then Return
            If drv.IsEdit Then drv.EndEdit()
            _updatedRow = drv.Row
            Try
                RaiseEvent RowUpdated(Me, New RowObjectEventArgs(IndexOfRow(drv.Row), drv))
            Finally
                _updatedRow = Nothing
            End Try
        End Sub

        Private Sub OnCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.ColumnIndex < 0 OrElse TypeOf _grid.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then Return
            Dim gc = ColumnOf(_grid.Columns(e.ColumnIndex))
            If gc Is Nothing OrElse gc.DisplayFormat.FormatType = Utils.FormatType.None OrElse e.Value Is Nothing OrElse IsDBNull(e.Value) Then Return
            e.Value = gc.DisplayFormat.Format(e.Value)
            e.FormattingApplied = True
        End Sub

        ' ---- footer and printing ----

        Private Function SummaryText(gc As GridColumn) As String
            Dim kind = gc.SummaryItem.SummaryType
            ' Custom gives no footer text here, since no event is raised to compute it, unlike
            ' DevExpress, which fills custom summaries through CustomSummaryCalculate.
            If kind = Data.SummaryItemType.None OrElse kind = Data.SummaryItemType.Custom Then Return Nothing
            Dim vals = Enumerable.Range(0, RowCount).Select(Function(i) GetRowCellValue(i, gc.FieldName)).
                Where(Function(v) v IsNot Nothing AndAlso Not IsDBNull(v)).ToList()
            Dim result As Object
            Try
                Select Case kind
                    Case Data.SummaryItemType.Count : result = RowCount
                    Case Data.SummaryItemType.Sum : result = vals.Sum(Function(v) CDec(v))
                    Case Data.SummaryItemType.Average : result = If(vals.Count = 0, 0D, vals.Average(Function(v) CDec(v)))
                    Case Data.SummaryItemType.Min : result = If(vals.Count = 0, Nothing, vals.Min(Function(v) CDec(v)))
                    Case Else : result = If(vals.Count = 0, Nothing, vals.Max(Function(v) CDec(v)))
                End Select
            Catch ex As InvalidCastException
                result = Nothing
            End Try
            Return String.Format(If(gc.SummaryItem.DisplayFormat = "", "{0}", gc.SummaryItem.DisplayFormat), result)
        End Function

        ''' <summary>Rebuilds the footer: one Label (Name = field name) per summary column.</summary>
        Friend Sub RefreshFooter()
            If GridControl Is Nothing Then Return
            Dim footer = GridControl.Footer
            footer.Visible = OptionsView.ShowFooter
            For Each old In footer.Controls.Cast(Of Control)().ToList()
                old.Dispose()
            Next
            For Each gc In Columns
                Dim text = SummaryText(gc)
                If text IsNot Nothing Then footer.Controls.Add(New Label With {.Name = gc.FieldName, .Text = text, .Tag = gc,
                    .AutoSize = False, .TextAlign = ContentAlignment.MiddleRight})
            Next
            PlaceFooter()
        End Sub

        Private Sub PlaceFooter()
            If GridControl Is Nothing Then Return
            For Each lbl In GridControl.Footer.Controls.OfType(Of Label)()
                Dim dc = GridCol(DirectCast(lbl.Tag, GridColumn))
                lbl.Visible = dc IsNot Nothing AndAlso dc.Visible
                If Not lbl.Visible Then Continue For
                Dim x = If(_grid.RowHeadersVisible, _grid.RowHeadersWidth, 0) - _grid.HorizontalScrollingOffset +
                    _grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso c.DisplayIndex < dc.DisplayIndex).Sum(Function(c) c.Width)
                lbl.SetBounds(x, 1, dc.Width, GridControl.Footer.ClientSize.Height - 2)
            Next
        End Sub

        Private Shared Function CellText(gc As GridColumn, v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If TypeOf v Is Boolean Then Return If(CBool(v), "Sí", "No")
            If TypeOf v Is Date AndAlso gc.DisplayFormat.FormatType = Utils.FormatType.None Then Return If(CDate(v).TimeOfDay = TimeSpan.Zero, CDate(v).ToShortDateString(), CDate(v).ToString("g"))
            Return gc.DisplayFormat.Format(v)
        End Function

        Private Function PrintPage(e As PrintPageEventArgs, first As Integer) As Integer
            Dim cols = Columns.Select(Function(c) Tuple.Create(c, GridCol(c))).Where(Function(t) t.Item2 IsNot Nothing AndAlso t.Item2.Visible).
                OrderBy(Function(t) t.Item2.DisplayIndex).ToList()
            Dim area = e.MarginBounds, g = e.Graphics, font = _grid.Font
            Dim lineH = CInt(font.GetHeight(g)) + 6
            Dim scale = Math.Min(1.0, area.Width / Math.Max(1, cols.Sum(Function(t) t.Item2.Width)))
            Dim widths = cols.Select(Function(t) CInt(t.Item2.Width * scale)).ToArray()
            Dim reserve = If(OptionsView.ShowFooter, lineH, 0), y = area.Top, i = first
            Using bold As New Font(font, FontStyle.Bold)
                PrintLine(g, bold, area.Left, y, lineH, widths, cols.Select(Function(t) t.Item1.FieldName), Brushes.Gainsboro)
                y += lineH
                While i < RowCount
                    If y + lineH > area.Bottom - reserve AndAlso i > first Then
                        e.HasMorePages = True
                        Return i
                    End If
                    Dim row = i
                    PrintLine(g, font, area.Left, y, lineH, widths, cols.Select(Function(t) CellText(t.Item1, GetRowCellValue(row, t.Item1.FieldName))), Nothing)
                    y += lineH
                    i += 1
                End While
                If OptionsView.ShowFooter Then PrintLine(g, bold, area.Left, y, lineH, widths, cols.Select(Function(t) If(SummaryText(t.Item1), "")), Brushes.WhiteSmoke)
            End Using
            e.HasMorePages = False
            Return 0
        End Function

        Private Shared Sub PrintLine(g As Graphics, font As Font, x As Integer, y As Integer, h As Integer, widths As Integer(), texts As IEnumerable(Of String), fill As Brush)
            Using sf As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                Dim k = 0
                For Each t In texts
                    Dim r As New Rectangle(x, y, widths(k), h)
                    If fill IsNot Nothing Then g.FillRectangle(fill, r)
                    g.DrawRectangle(Pens.Gray, r)
                    g.DrawString(t, font, Brushes.Black, New RectangleF(r.X + 2, r.Y, r.Width - 4, r.Height), sf)
                    x += widths(k)
                    k += 1
                Next
            End Using
        End Sub
    End Class
End Namespace
