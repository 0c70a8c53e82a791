' Stand-in for DevExpress (not served by any registry here): the data grid as a DataGridView with the view's columns, repository cells and a summary footer.
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid
    ''' <summary>Shows its MainView: a DataGridView for the rows and, when the view's footer is on, a row of column summaries.</summary>
    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize
        Public Const InvalidRowHandle As Integer = Integer.MinValue
        Friend ReadOnly Tablo As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .MultiSelect = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .RowHeadersWidth = 24,
            .BackgroundColor = SystemColors.Window}
        Friend ReadOnly Alt As New AltSatir(Me)
        Private ana As BaseView
        Private kaynak As Object

        Public Sub New()
            Controls.Add(Tablo)
            Controls.Add(Alt)
            Size = New Size(400, 200)
            AddHandler Tablo.Scroll, Sub() Alt.Invalidate()
            AddHandler Tablo.ColumnWidthChanged, AddressOf GenislikDegisti
            AddHandler Tablo.CellContentClick, AddressOf HucreTiklandi
            AddHandler Tablo.DoubleClick, Sub(s, e) If Gorunum IsNot Nothing Then Gorunum.CiftTik(e)
        End Sub

        Public ReadOnly Property ViewCollection As New List(Of BaseView)
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)

        Public Property MainView As BaseView
            Get
                Return ana
            End Get
            Set(value As BaseView)
                If ana Is value Then Return
                ana = value
                If value IsNot Nothing Then
                    If Not ViewCollection.Contains(value) Then ViewCollection.Add(value)
                    value.GridControl = Me
                    If kaynak IsNot Nothing Then Gorunum.KaynakAyarla(kaynak)
                End If
            End Set
        End Property

        Friend ReadOnly Property Gorunum As GridView
            Get
                Return TryCast(ana, GridView)
            End Get
        End Property

        ''' <summary>A DataTable or DataView; anything else (e.g. "") empties the grid.</summary>
        Public Property DataSource As Object
            Get
                Return kaynak
            End Get
            Set(value As Object)
                kaynak = value
                If Gorunum IsNot Nothing Then Gorunum.KaynakAyarla(value)
            End Set
        End Property

        Private Sub GenislikDegisti(sender As Object, e As DataGridViewColumnEventArgs)
            Dim c = TryCast(e.Column.Tag, GridColumn)
            If c IsNot Nothing Then c.GenislikAl(e.Column.Width)
            Alt.Invalidate()
        End Sub

        Private Sub HucreTiklandi(sender As Object, e As DataGridViewCellEventArgs)
            Dim g = Gorunum
            If g Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim c = TryCast(Tablo.Columns(e.ColumnIndex).Tag, GridColumn)
            If c Is Nothing OrElse Not TypeOf c.ColumnEdit Is RepositoryItemButtonEdit Then Return
            g.FocusedRowHandle = e.RowIndex
            g.FocusedColumn = c
            g.ShowEditor()
            Dim editor = TryCast(g.ActiveEditor, ButtonEdit)
            ' Only the column editor's first button is fired, whichever part of the cell was
            ' clicked. In DevExpress, each button of a ButtonEdit raises its own click.
            If editor IsNot Nothing AndAlso editor.Properties.Buttons.Count > 0 Then editor.PerformClick(editor.Properties.Buttons(0))
        End Sub

        ''' <summary>
        ''' Both are empty in this stub, so the control does no deferred initialization of its own.
        ''' Only GridView's BeginInit and EndInit hold back rebuilds, whereas the real GridControl
        ''' suspends its own updates between these calls.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The footer: each column's summary texts drawn under that column.</summary>
        Friend Class AltSatir
            Inherits Control
            Private ReadOnly grid As GridControl

            Public Sub New(grid As GridControl)
                Me.grid = grid
                Dock = DockStyle.Bottom
                Height = 22
                Visible = False
                SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            End Sub

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                e.Graphics.Clear(SystemColors.Control)
                e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, Width, 0)
                For Each dc As DataGridViewColumn In grid.Tablo.Columns
                    Dim c = TryCast(dc.Tag, GridColumn)
                    If c Is Nothing OrElse c.Summary.Count = 0 Then Continue For
                    Dim r = grid.Tablo.GetColumnDisplayRectangle(dc.Index, False)
                    If r.Width = 0 Then Continue For
                    TextRenderer.DrawText(e.Graphics, c.SummaryText, Font, New Rectangle(r.X + 2, 1, r.Width - 4, Height - 2), ForeColor,
                                          TextFormatFlags.VerticalCenter Or TextFormatFlags.Right Or TextFormatFlags.EndEllipsis)
                Next
            End Sub
        End Class
    End Class

    Public Class GridSummaryItem
        Friend Kolon As GridColumn

        Public Sub New(summaryType As SummaryItemType, fieldName As String, displayFormat As String)
            Me.SummaryType = summaryType
            Me.FieldName = fieldName
            Me.DisplayFormat = displayFormat
        End Sub

        Public Property SummaryType As SummaryItemType
        Public Property FieldName As String
        Public Property DisplayFormat As String

        ''' <summary>The summary over the rows the view shows now (Sum of the field, or Count of the rows).</summary>
        Public ReadOnly Property SummaryValue As Object
            Get
                Dim veri = If(Kolon Is Nothing OrElse Kolon.View Is Nothing, Nothing, Kolon.View.Veri)
                If SummaryType = SummaryItemType.Count Then Return If(veri Is Nothing, 0, veri.Count)
                ' Every SummaryItemType other than Count is computed as a sum here. Min, Max,
                ' Average and Custom items therefore all show the total of the field, whereas
                ' DevExpress computes each type as named.
                Dim alan = If(String.IsNullOrEmpty(FieldName), Kolon?.FieldName, FieldName)
                Dim toplam As Decimal = 0
                If veri IsNot Nothing AndAlso veri.Table.Columns.Contains(alan) Then
                    For Each r As DataRowView In veri
                        If IsNumeric(r(alan)) Then toplam += CDec(r(alan))
                    Next
                End If
                Return toplam
            End Get
        End Property

        Public Function GetDisplayText() As String
            Return If(String.IsNullOrEmpty(DisplayFormat), Convert.ToString(SummaryValue), String.Format(DisplayFormat, SummaryValue))
        End Function
    End Class

    Public Class GridColumnSummaryItem
        Inherits GridSummaryItem

        Public Sub New(summaryType As SummaryItemType, fieldName As String, displayFormat As String)
            MyBase.New(summaryType, fieldName, displayFormat)
        End Sub
    End Class

    Public Class GridColumnSummaryItemCollection
        Inherits DegisenKoleksiyon(Of GridSummaryItem)
        Private ReadOnly sahip As GridColumn

        Friend Sub New(sahip As GridColumn)
            Me.sahip = sahip
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As GridSummaryItem)
            item.Kolon = sahip
            MyBase.InsertItem(index, item)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class OptionsColumn
        Private duzenlenir As Boolean = True
        Friend Degisti As Action

        Public Property ShowInCustomizationForm As Boolean = True

        Public Property AllowEdit As Boolean
            Get
                Return duzenlenir
            End Get
            Set(value As Boolean)
                duzenlenir = value
                Degisti?.Invoke()
            End Set
        End Property
    End Class

    Public Class GridColumn
        Inherits Component
        Private alan As String = ""
        Private baslik As String = ""
        Private gorunur As Boolean
        Private sira As Integer = -1
        Private genislik As Integer = 75
        Private editor As RepositoryItem
        Friend View As GridView

        Public Sub New()
            AddHandler DisplayFormat.Changed, Sub() Yenile()
            AddHandler Summary.Degisti, Sub() If View IsNot Nothing Then View.AltYenile()
            OptionsColumn.Degisti = AddressOf Yenile
        End Sub

        Public Property Name As String
        ''' <summary>
        ''' ShowUnboundExpressionMenu is only stored. No code in this stub reads it, so no
        ''' expression menu exists, unlike DevExpress.
        ''' </summary>
        Public Property ShowUnboundExpressionMenu As Boolean
        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property Summary As New GridColumnSummaryItemCollection(Me)

        Private Sub Yenile()
            If View IsNot Nothing Then View.Yenile()
        End Sub

        Public Property FieldName As String
            Get
                Return alan
            End Get
            Set(value As String)
                alan = If(value, "")
                Yenile()
            End Set
        End Property

        Public Property Caption As String
            Get
                Return baslik
            End Get
            Set(value As String)
                baslik = If(value, "")
                Yenile()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return genislik
            End Get
            Set(value As Integer)
                genislik = value
                Yenile()
            End Set
        End Property

        Friend Sub GenislikAl(value As Integer)
            genislik = value
        End Sub

        Public Property ColumnEdit As RepositoryItem
            Get
                Return editor
            End Get
            Set(value As RepositoryItem)
                editor = value
                Yenile()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return gorunur
            End Get
            Set(value As Boolean)
                If View Is Nothing OrElse View.Kuruluyor Then
                    gorunur = value
                Else
                    View.SiraAyarla(Me, If(value, If(gorunur, sira, Integer.MaxValue), -1))
                End If
            End Set
        End Property

        ''' <summary>The position among the visible columns; setting it moves the column there (and shows it), -1 hides it.</summary>
        Public Property VisibleIndex As Integer
            Get
                Return sira
            End Get
            Set(value As Integer)
                If View Is Nothing OrElse View.Kuruluyor Then
                    sira = value
                    If value >= 0 Then gorunur = True
                Else
                    View.SiraAyarla(Me, value)
                End If
            End Set
        End Property

        Friend Sub SiraAl(value As Integer)
            sira = value
            gorunur = value >= 0
        End Sub

        ''' <summary>The type of the bound data column (Object when the column is not in the data source).</summary>
        Public ReadOnly Property ColumnType As Type
            Get
                Dim veri = If(View Is Nothing, Nothing, View.Veri)
                If veri Is Nothing OrElse Not veri.Table.Columns.Contains(alan) Then Return GetType(Object)
                Return veri.Table.Columns(alan).DataType
            End Get
        End Property

        ''' <summary>The footer text of this column's summaries.</summary>
        Public ReadOnly Property SummaryText As String
            Get
                Return String.Join("  ", Summary.Select(Function(s) s.GetDisplayText()))
            End Get
        End Property
    End Class

    Public Class GridColumnCollection
        Inherits DegisenKoleksiyon(Of GridColumn)
        Private ReadOnly sahip As GridView

        Friend Sub New(sahip As GridView)
            Me.sahip = sahip
        End Sub

        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return ColumnByFieldName(fieldName)
            End Get
        End Property

        Public Function ColumnByFieldName(fieldName As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Adds a shown column for the field, placed after the visible ones.</summary>
        Public Function AddVisible(fieldName As String, caption As String) As GridColumn
            Dim c As New GridColumn With {.FieldName = fieldName, .Caption = caption}
            Add(c)
            c.Visible = True
            Return c
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            item.View = sahip
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).View = Nothing
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c In Me
                c.View = Nothing
            Next
            MyBase.ClearItems()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Class BaseView
        Inherits Component
        Private kontrol As GridControl

        Public Property Name As String

        ''' <summary>The grid control that shows this view.</summary>
        Public Property GridControl As GridControl
            Get
                Return kontrol
            End Get
            Set(value As GridControl)
                If kontrol Is value Then Return
                kontrol = value
                If value IsNot Nothing AndAlso value.MainView Is Nothing Then value.MainView = Me
                Baglandi()
            End Set
        End Property

        Protected Overridable Sub Baglandi()
        End Sub
    End Class

    Public Class CustomColumnDisplayTextEventArgs
        Inherits EventArgs
        Public Sub New(column As GridColumn, value As Object, displayText As String)
            Me.Column = column
            Me.Value = value
            Me.DisplayText = displayText
        End Sub

        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property Value As Object
        Public Property DisplayText As String
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Class GridOptionsView
        Private altSatir As Boolean
        Private gosterge As Boolean = True
        Private basliklar As Boolean = True
        Friend Degisti As Action

        ''' <summary>
        ''' ShowGroupPanel, ShowHorizontalLines, ShowVerticalLines and EnableAppearanceEvenRow are
        ''' only stored. Nothing in this stub reads them, so unlike DevExpress they bring no group
        ''' panel, no grid-line change and no even-row styling.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowHorizontalLines As DefaultBoolean
        Public Property ShowVerticalLines As DefaultBoolean
        Public Property EnableAppearanceEvenRow As Boolean

        Public Property ShowFooter As Boolean
            Get
                Return altSatir
            End Get
            Set(value As Boolean)
                altSatir = value
                Degisti?.Invoke()
            End Set
        End Property

        Public Property ShowIndicator As Boolean
            Get
                Return gosterge
            End Get
            Set(value As Boolean)
                gosterge = value
                Degisti?.Invoke()
            End Set
        End Property

        Public Property ShowColumnHeaders As Boolean
            Get
                Return basliklar
            End Get
            Set(value As Boolean)
                basliklar = value
                Degisti?.Invoke()
            End Set
        End Property
    End Class

    Public Class GridOptionsSelection
        Private coklu As Boolean
        Friend Degisti As Action

        Public Property MultiSelect As Boolean
            Get
                Return coklu
            End Get
            Set(value As Boolean)
                coklu = value
                Degisti?.Invoke()
            End Set
        End Property
    End Class

    Public Class GridViewAppearances
        ''' <summary>
        ''' EvenRow is never applied to the DataGridView, so its settings have no visible effect in
        ''' this stub, unlike the DevExpress grid view.
        ''' </summary>
        Public ReadOnly Property EvenRow As New AppearanceObject
    End Class

    ''' <summary>Row handle i is row i of the bound DataView as shown (the DataGridView sorts through that view).</summary>
    Public Class GridView
        Inherits BaseView
        Implements ISupportInitialize
        Friend Veri As DataView
        Friend Kuruluyor As Boolean
        Private ReadOnly siralar As New List(Of GridColumn)
        Private dinlenen As DataTable
        Private odakKolon As GridColumn
        Private etkinEditor As BaseEdit
        Public Event DoubleClick As EventHandler

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            AddHandler Columns.Degisti, AddressOf KolonlarDegisti
            OptionsView.Degisti = AddressOf Yenile
            OptionsSelection.Degisti = AddressOf Yenile
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property Appearance As New GridViewAppearances

        ''' <summary>The shown columns in their order.</summary>
        Public ReadOnly Property VisibleColumns As IList(Of GridColumn)
            Get
                Return siralar.AsReadOnly()
            End Get
        End Property

        Private ReadOnly Property Tablo As DataGridView
            Get
                Return If(GridControl Is Nothing, Nothing, GridControl.Tablo)
            End Get
        End Property

        Protected Overrides Sub Baglandi()
            Yenile()
        End Sub

        Private Sub KolonlarDegisti(sender As Object, e As EventArgs)
            If Kuruluyor Then Return
            siralar.RemoveAll(Function(c) Not Columns.Contains(c))
            For Each c In Columns
                If c.Visible AndAlso Not siralar.Contains(c) Then
                    siralar.Insert(If(c.VisibleIndex < 0, siralar.Count, Math.Min(c.VisibleIndex, siralar.Count)), c)
                End If
            Next
            Numarala()
        End Sub

        Friend Sub SiraAyarla(c As GridColumn, yer As Integer)
            siralar.Remove(c)
            If yer >= 0 Then siralar.Insert(Math.Min(yer, siralar.Count), c)
            If yer < 0 Then c.SiraAl(-1)
            Numarala()
        End Sub

        Private Sub Numarala()
            For i = 0 To siralar.Count - 1
                siralar(i).SiraAl(i)
            Next
            Yenile()
        End Sub

        Friend Sub KaynakAyarla(kaynak As Object)
            ' Only a DataTable or a DataView is bound here; anything else leaves the view with no
            ' data. The real grid also binds lists, BindingSources and other IList or IListSource
            ' objects.
            Dim gorunum As DataView = If(TypeOf kaynak Is DataTable, DirectCast(kaynak, DataTable).DefaultView, TryCast(kaynak, DataView))
            ' As in DevExpress, the view's sorting and filter stay when the data source changes (until ClearSorting/ClearColumnsFilter).
            If Veri IsNot Nothing AndAlso gorunum IsNot Nothing Then
                Try
                    gorunum.Sort = Veri.Sort
                    gorunum.RowFilter = Veri.RowFilter
                Catch ex As Exception When TypeOf ex Is IndexOutOfRangeException OrElse TypeOf ex Is EvaluateException
                End Try
            End If
            If dinlenen IsNot Nothing Then RemoveHandler dinlenen.Columns.CollectionChanged, AddressOf VeriKolonlariDegisti
            If Veri IsNot Nothing Then RemoveHandler Veri.ListChanged, AddressOf VeriDegisti
            Veri = gorunum
            dinlenen = If(gorunum Is Nothing, Nothing, gorunum.Table)
            etkinEditor = Nothing
            If Veri IsNot Nothing Then
                AddHandler dinlenen.Columns.CollectionChanged, AddressOf VeriKolonlariDegisti
                AddHandler Veri.ListChanged, AddressOf VeriDegisti
                If Columns.Count = 0 Then
                    For Each dc As DataColumn In dinlenen.Columns
                        Columns.AddVisible(dc.ColumnName, dc.ColumnName)
                    Next
                End If
            End If
            Yenile()
        End Sub

        Private Sub VeriKolonlariDegisti(sender As Object, e As CollectionChangeEventArgs)
            Yenile()
        End Sub

        Private Sub VeriDegisti(sender As Object, e As ListChangedEventArgs)
            AltYenile()
        End Sub

        Friend Sub AltYenile()
            If GridControl IsNot Nothing Then GridControl.Alt.Invalidate()
        End Sub

        ''' <summary>Rebuilds the DataGridView's columns from the visible columns and binds it to the data.</summary>
        Friend Sub Yenile()
            Dim t = Tablo
            If t Is Nothing OrElse Kuruluyor Then Return
            Dim odak = FocusedRowHandle
            t.DataSource = Nothing
            t.Columns.Clear()
            For Each c In siralar
                Dim dc As DataGridViewColumn
                Dim dugmeli = TryCast(c.ColumnEdit, RepositoryItemButtonEdit)
                ' Only button and check editors change the kind of cell. Any other repository item
                ' falls back to a plain text column, unlike DevExpress, which uses that item's own
                ' in-place editor. A button column gets no DataPropertyName, so its cells show the
                ' first button's caption rather than the field's value.
                If dugmeli IsNot Nothing Then
                    Dim ilk = dugmeli.Buttons.FirstOrDefault()
                    dc = New DataGridViewButtonColumn With {.Text = If(ilk Is Nothing, "...", ilk.Gorunum), .UseColumnTextForButtonValue = True}
                ElseIf TypeOf c.ColumnEdit Is RepositoryItemCheckEdit Then
                    dc = New DataGridViewCheckBoxColumn
                Else
                    dc = New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.Automatic}
                End If
                If dugmeli Is Nothing AndAlso Veri IsNot Nothing AndAlso Veri.Table.Columns.Contains(c.FieldName) Then dc.DataPropertyName = c.FieldName
                dc.Name = If(c.Name, c.FieldName)
                dc.HeaderText = If(c.Caption <> "", c.Caption, c.FieldName)
                dc.Width = Math.Max(c.Width, 5)
                dc.DefaultCellStyle.Format = If(c.DisplayFormat.NetBicim = "" AndAlso c.ColumnType Is GetType(Date), "d", c.DisplayFormat.NetBicim)
                dc.ReadOnly = Not c.OptionsColumn.AllowEdit
                dc.Tag = c
                t.Columns.Add(dc)
            Next
            t.RowHeadersVisible = OptionsView.ShowIndicator
            t.ColumnHeadersVisible = OptionsView.ShowColumnHeaders
            t.MultiSelect = OptionsSelection.MultiSelect
            t.DataSource = Veri
            GridControl.Alt.Visible = OptionsView.ShowFooter
            If odak >= 0 Then FocusedRowHandle = odak
            AltYenile()
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return If(Veri Is Nothing, 0, Veri.Count)
            End Get
        End Property

        Public ReadOnly Property DataRowCount As Integer
            Get
                ' This equals RowCount here because the stub has no group rows or new-item row. In
                ' DevExpress, only RowCount includes those.
                Return RowCount
            End Get
        End Property

        Private Function Satir(rowHandle As Integer) As DataRowView
            If rowHandle < 0 OrElse rowHandle >= RowCount Then Return Nothing
            Return Veri(rowHandle)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            Dim r = Satir(rowHandle)
            If r Is Nothing OrElse Not Veri.Table.Columns.Contains(fieldName) Then Return Nothing
            Return r(fieldName)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, column As GridColumn) As Object
            Return GetRowCellValue(rowHandle, column.FieldName)
        End Function

        Public Function GetRowCellDisplayText(rowHandle As Integer, column As GridColumn) As String
            Return column.DisplayFormat.GetDisplayText(GetRowCellValue(rowHandle, column))
        End Function

        Public Function GetRowCellDisplayText(rowHandle As Integer, fieldName As String) As String
            Dim c = Columns.ColumnByFieldName(fieldName)
            Return If(c Is Nothing, Convert.ToString(GetRowCellValue(rowHandle, fieldName)), GetRowCellDisplayText(rowHandle, c))
        End Function

        ''' <summary>The focused row; setting it moves the grid's current row (-1: none).</summary>
        Public Property FocusedRowHandle As Integer
            Get
                Dim t = Tablo
                If t Is Nothing OrElse t.CurrentCell Is Nothing Then Return If(RowCount > 0 AndAlso t Is Nothing, 0, GridControl.InvalidRowHandle)
                Return t.CurrentCell.RowIndex
            End Get
            Set(value As Integer)
                Dim t = Tablo
                If t Is Nothing Then Return
                ' Any negative handle clears the current cell here. In DevExpress, negative
                ' handles name group rows, which this stub never creates.
                If value < 0 OrElse value >= t.Rows.Count OrElse t.Columns.Count = 0 Then
                    t.CurrentCell = Nothing
                    Return
                End If
                Dim sutun = If(t.CurrentCell Is Nothing, t.Columns.GetFirstColumn(DataGridViewElementStates.Visible).Index, t.CurrentCell.ColumnIndex)
                t.CurrentCell = t.Rows(value).Cells(sutun)
            End Set
        End Property

        Public Property FocusedColumn As GridColumn
            Get
                Return odakKolon
            End Get
            Set(value As GridColumn)
                odakKolon = value
            End Set
        End Property

        ''' <summary>Opens the focused column's repository editor for the focused row.</summary>
        Public Sub ShowEditor()
            Dim dugmeli = If(odakKolon Is Nothing, Nothing, TryCast(odakKolon.ColumnEdit, RepositoryItemButtonEdit))
            ' Only a button editor can open, and it is a ButtonEdit over a new TextBox that is
            ' never put on screen. DevExpress opens an in-place editor of any repository item type
            ' inside the focused cell.
            etkinEditor = If(dugmeli Is Nothing OrElse FocusedRowHandle < 0, Nothing, New ButtonEdit(dugmeli, New TextBox))
        End Sub

        ''' <summary>The editor opened by ShowEditor (Nothing when none is open).</summary>
        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                Return etkinEditor
            End Get
        End Property

        ''' <summary>Deletes the row's DataRow from the data source.</summary>
        Public Sub DeleteRow(rowHandle As Integer)
            Dim r = Satir(rowHandle)
            If r IsNot Nothing Then r.Delete()
        End Sub

        Public Function GetSelectedRows() As Integer()
            Dim t = Tablo
            If t Is Nothing Then Return New Integer() {}
            If Not OptionsSelection.MultiSelect Then
                Dim f = FocusedRowHandle
                Return If(f >= 0, New Integer() {f}, New Integer() {})
            End If
            Return t.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Index).OrderBy(Function(i) i).ToArray()
        End Function

        ''' <summary>No find panel is shown, so there is no find text to clear.</summary>
        Public Sub ClearFindFilter()
        End Sub

        Public Sub ClearColumnsFilter()
            If Veri IsNot Nothing Then Veri.RowFilter = ""
        End Sub

        Public Sub ClearSorting()
            If Veri IsNot Nothing Then Veri.Sort = ""
        End Sub

        Friend Sub CiftTik(e As EventArgs)
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            Kuruluyor = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Kuruluyor = False
            siralar.Clear()
            siralar.AddRange(Columns.Where(Function(c) c.Visible).OrderBy(Function(c) If(c.VisibleIndex < 0, Integer.MaxValue, c.VisibleIndex)))
            Numarala()
        End Sub
    End Class
End Namespace
