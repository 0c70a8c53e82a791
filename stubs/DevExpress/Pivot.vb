' Stand-in for DevExpress (not served by any registry here): the pivot grid as a plain table of its fields' data, with the fields listed per area (no OLAP engine).
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraPivotGrid
    Public Enum PivotArea
        RowArea = 0
        ColumnArea = 1
        FilterArea = 2
        DataArea = 3
    End Enum

    <Flags>
    Public Enum PivotGridAllowedAreas
        All = 15
    End Enum

    Public Enum PivotDataProcessingEngine
        [Default]
        Optimized
    End Enum

    Public Class PivotGridFieldOptions
        Public Property ShowInCustomizationForm As Boolean = True
    End Class

    Public Class PivotGridOptionsData
        ''' <summary>
        ''' DataProcessingEngine is only stored. This stub has no engine, so Default and Optimized
        ''' behave the same, unlike DevExpress.
        ''' </summary>
        Public Property DataProcessingEngine As PivotDataProcessingEngine
    End Class

    Public Class PivotGridField
        Inherits Component
        Private alan As String = ""
        Private baslik As String = ""
        Private bolge As PivotArea
        Private bolgeSira As Integer
        Private genislik As Integer = 100
        Friend Pivot As PivotGridControl

        Public Sub New()
            AddHandler ValueFormat.Changed, Sub() Yenile()
        End Sub

        Public Property Name As String
        Public Property AllowedAreas As PivotGridAllowedAreas = PivotGridAllowedAreas.All
        Public ReadOnly Property Options As New PivotGridFieldOptions
        Public ReadOnly Property ValueFormat As New FormatInfo
        Public ReadOnly Property TotalCellFormat As New FormatInfo
        Public ReadOnly Property GrandTotalCellFormat As New FormatInfo

        Private Sub Yenile()
            If Pivot IsNot Nothing Then Pivot.Yenile()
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

        Public Property Area As PivotArea
            Get
                Return bolge
            End Get
            Set(value As PivotArea)
                bolge = value
                Yenile()
            End Set
        End Property

        Public Property AreaIndex As Integer
            Get
                Return bolgeSira
            End Get
            Set(value As Integer)
                bolgeSira = value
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

        Friend ReadOnly Property Gorunen As String
            Get
                Return If(baslik <> "", baslik, If(alan <> "", alan, Name))
            End Get
        End Property
    End Class

    Public Class PivotGridFieldCollection
        Inherits DegisenKoleksiyon(Of PivotGridField)
        Private ReadOnly sahip As PivotGridControl

        Friend Sub New(sahip As PivotGridControl)
            Me.sahip = sahip
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As PivotGridField)
            item.Pivot = sahip
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>Shows a line naming the fields of each area and a table of the data source with one column per field.</summary>
    Public Class PivotGridControl
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly bolgeler As New Label With {.Dock = DockStyle.Top, .Height = 34, .Padding = New Padding(4)}
        Private ReadOnly tablo As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .ReadOnly = True,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .BackgroundColor = SystemColors.Window}
        Private kaynak As Object
        Private veri As DataView
        Private kuruluyor As Boolean

        Public Sub New()
            Fields = New PivotGridFieldCollection(Me)
            AddHandler Fields.Degisti, Sub() Yenile()
            Controls.Add(tablo)
            Controls.Add(bolgeler)
            AddHandler tablo.ColumnWidthChanged, Sub(s, e)
                                                     Dim f = TryCast(e.Column.Tag, PivotGridField)
                                                     If f IsNot Nothing Then f.GenislikAl(e.Column.Width)
                                                 End Sub
        End Sub

        Public ReadOnly Property Fields As PivotGridFieldCollection
        ''' <summary>
        ''' MenuManager is only stored and never used in this stub.
        ''' </summary>
        Public ReadOnly Property OptionsData As New PivotGridOptionsData
        Public Property MenuManager As Object

        Public Property DataSource As Object
            Get
                Return kaynak
            End Get
            Set(value As Object)
                If veri IsNot Nothing Then RemoveHandler veri.Table.Columns.CollectionChanged, AddressOf KolonlarDegisti
                kaynak = value
                veri = If(TypeOf value Is DataTable, DirectCast(value, DataTable).DefaultView, TryCast(value, DataView))
                If veri IsNot Nothing Then AddHandler veri.Table.Columns.CollectionChanged, AddressOf KolonlarDegisti
                Yenile()
            End Set
        End Property

        Private Sub KolonlarDegisti(sender As Object, e As CollectionChangeEventArgs)
            Yenile()
        End Sub

        Friend Sub Yenile()
            If kuruluyor Then Return
            Dim sirali = Fields.OrderBy(Function(f) f.Area).ThenBy(Function(f) f.AreaIndex).ToList()
            Dim adlar() = {"Satır", "Sütun", "Filtre", "Veri"}
            bolgeler.Text = String.Join("   ", [Enum].GetValues(GetType(PivotArea)).Cast(Of PivotArea)().Select(
                Function(a) adlar(a) & ": " & String.Join(", ", sirali.Where(Function(f) f.Area = a).Select(Function(f) f.Gorunen))))
            tablo.DataSource = Nothing
            tablo.Columns.Clear()
            ' Every field whose FieldName is a column of the data becomes one plain column of raw
            ' rows, whatever its Area. DevExpress would instead group by the row and column fields
            ' and aggregate the data-area ones. TotalCellFormat and GrandTotalCellFormat therefore
            ' have no totals to format here.
            For Each f In sirali
                If veri Is Nothing OrElse Not veri.Table.Columns.Contains(f.FieldName) Then Continue For
                Dim dc As New DataGridViewTextBoxColumn With {.DataPropertyName = f.FieldName, .HeaderText = f.Gorunen, .Width = Math.Max(f.Width, 5), .Tag = f}
                dc.DefaultCellStyle.Format = f.ValueFormat.NetBicim
                tablo.Columns.Add(dc)
            Next
            tablo.DataSource = veri
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            kuruluyor = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            kuruluyor = False
            Yenile()
        End Sub
    End Class
End Namespace
