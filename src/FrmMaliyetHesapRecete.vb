' Computes a recipe's theoretical cost for each component and operation, and lets the user leave
' out operations run on chosen stations. The user enters a recipe code and builds a list of
' stations to exclude, which is held in dtIstasyonList and shown in the station grid.
' MaliyetRecete runs a SQL query that expands the recipe tree, multiplies quantities down the
' levels and splits operations into rows. It then drops rows whose station is excluded and prices
' each remaining row with ManageUretim.MaliyetHesaplaTeorikSatir. The results go into the detail
' grid and a rebuilt pivot. Each query reopens the Baglan connection and closes it when the query
' succeeds.
Imports ObredexCommon
Imports ObredexCommon.Islemler
Imports ObredexCommon.Obredex
Imports ObredexCommon.Obredex.Data
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraPrinting
Imports ObredexCommon.Obredex.Views
Public Class FrmMaliyetHesapRecete
    ''' <summary>
    ''' The form keeps its own connection, built from the shared command's connection string.
    ''' IstasyonGetir and MaliyetRecete close it if it is open, reopen it, and close it again at the
    ''' end of a successful run.
    ''' </summary>
    Dim Baglan As New SqlClient.SqlConnection(Command.Connection.ConnectionString)
    Dim Msg As New Editors.Messages(ApplicationName)
    Dim con As New Convert
    Dim Kisit As New Kisit.Controls(KulInfo.KULKISITKOD, Command)

    ''' <summary>
    ''' When True, closing the form asks for confirmation first; Yeni sets it back to False.
    ''' </summary>
    Public Bekle As Boolean = False
    ''' <summary>
    ''' Holds the stations the user picked to exclude from costing. IstasyonGetir creates its
    ''' columns and binds it to the station grid, and MaliyetRecete reads that grid's rows.
    ''' </summary>
    Dim dtIstasyonList As New DataTable
    Sub New()
        Try
            InitializeComponent()
            ' Restores the saved layouts of the pivot and the detail grid before the station
            ' lookup is loaded; any failure is shown through Msg rather than thrown.
            Dim Layout As New Editors.SaveRestore(LayoutPath, KulKod)
            Layout.EventObject(PivotGridControl1, MyBase.Name)
            Layout.EventObject(GridViewReceteMaliyetDetay, MyBase.Name)
            IstasyonGetir()


        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the station lookup from the MAKINE table of the database named by SirketName, using
    ''' the code as the value and the name as the display text. It then adds the two columns of the
    ''' exclusion table. Because it adds columns, it can run only once per form: a second call would
    ''' hit duplicate column names.
    ''' </summary>
    Sub IstasyonGetir()
        Try
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
            Baglan.Open()
            Dim Komut As New SqlClient.SqlCommand
            Komut.Connection = Baglan
            Komut.CommandText = "SELECT MAKKOD,MAKADI FROM " & SirketName & "..MAKINE "
            Dim da As New SqlClient.SqlDataAdapter(Komut)
            Dim dt As New DataTable
            da.Fill(dt)
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
            txtIstasyonSec.Properties.DataSource = dt
            txtIstasyonSec.Properties.ValueMember = "MAKKOD"
            txtIstasyonSec.Properties.DisplayMember = "MAKADI"

            ' The exclusion table uses the lookup's two column names, so each added row keeps both
            ' the code and the readable name for display.
            dtIstasyonList.Columns.Add("MAKKOD", GetType(String))
            dtIstasyonList.Columns.Add("MAKADI", GetType(String))
            GridControl2.DataSource = dtIstasyonList
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub secOperasyonSil_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles secOperasyonSil.ButtonClick
        Try
            ' Removes the focused station from the exclusion list. AcceptChanges takes the deleted
            ' row out of the table at once, so later counts and the loop that builds atla no
            ' longer see it. Errors here are ignored without a message.
            GridViewIstasyonlar.DeleteRow(GridViewIstasyonlar.FocusedRowHandle)
            dtIstasyonList.AcceptChanges()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnIstasyonEkle_Click() Handles btnIstasyonEkle.Click
        Try
            ' With nothing selected, the user is prompted and the list is left unchanged.
            If txtIstasyonSec.EditValue Is Nothing Then
                Msg.Mesaj("Lütfen İstasyon Seçimi Yapınız ...", True)
                txtIstasyonSec.Focus()
                Exit Sub
            End If
            ' eslesen counts existing rows whose trimmed code equals the selected value. Any match
            ' refuses the add.
            Dim eslesen As Integer = 0
            For i As Integer = 0 To dtIstasyonList.Rows.Count - 1
                Dim MakKod As String = dtIstasyonList.Rows(i).Item("MAKKOD").ToString.Trim
                Dim check As String = txtIstasyonSec.EditValue.ToString
                If MakKod = check Then
                    eslesen = eslesen + 1
                End If
            Next

            If eslesen = 0 Then
                ' Code and name are read from the lookup's own columns for the selected row. The
                ' editor is then cleared so the next pick starts empty, which the duplicate branch
                ' also does.
                dtIstasyonList.Rows.Add(txtIstasyonSec.GetColumnValue("MAKKOD").ToString, txtIstasyonSec.GetColumnValue("MAKADI").ToString)
                txtIstasyonSec.EditValue = Nothing
                dtIstasyonList.AcceptChanges()
            Else
                Msg.Mesaj("İstasyon Daha Önce Seçilmiş ...", True)
                txtIstasyonSec.EditValue = Nothing
                Exit Sub
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Sub FrmMaliyetHesapRecete_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Prepares the detail grid: it restores the layout, applies the list settings and sets
            ' each numeric column's decimal format. Fiyat covers lira costs, labour, general and
            ' purchase costs in all currencies, and total time. DovizFiyat covers unit and total
            ' euro and dollar costs and the two exchange rates. Miktar covers quantity. Exceptions
            ' here are swallowed without a message.
            Dim Titles As New Data.Eta.Titles(Command, Enums.Moduller.MaliyetHesaplama)
            Dim Result As Data.Eta.Titles.IResult = Titles.Islem(Data.Eta.Titles.Type.AlanAdi)
            Dim Layout As New Editors.SaveRestore(LayoutPath, KulKod)
            Layout.EventObject(GridViewReceteMaliyetDetay, MyBase.Name)
            Dim Grid As New Grid(GridViewReceteMaliyetDetay, BarManager1)

            Grid.ListeAyar(60, True)

            Obredex.Editors.HaneBoy.Column(colBIRIMMALIYET, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colMALIYET, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colMALIYETEURO, HaneBoy.DovizFiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colBIRIMMALIYETEURO, HaneBoy.DovizFiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colMALIYETUSD, HaneBoy.DovizFiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colBIRIMMALIYETUSD, HaneBoy.DovizFiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colMIKTAR, HaneBoy.Miktar, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colISCILIKMALIYET, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colISCILIKMALIYETEURO, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colISCILIKMALIYETUSD, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colGENELMALIYET, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colGENELMALIYETEURO, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colGENELMALIYETUSD, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colSATINALMAMALIYET, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colSATINALMAMALIYETEUR, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colSATINALMAMALIYETUSD, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colTOPLAMSURE, HaneBoy.Fiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colEUROKUR, HaneBoy.DovizFiyat, Obredex.Editors.HaneBoy.ButtonType.None)
            Obredex.Editors.HaneBoy.Column(colUSDKUR, HaneBoy.DovizFiyat, Obredex.Editors.HaneBoy.ButtonType.None)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnTemizle_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTemizle.ItemClick
        Try
            Yeni()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Sub Yeni()
        Try
            ' Returns to the criteria tab and empties the result grid by assigning an empty data
            ' source. The station list and the recipe code are kept.
            XtraTabControl1.SelectedTabPage = tabKriterler
            GridControl1.DataSource = ""
            Bekle = False
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Sub btnListe_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnListe.ItemClick
        Try

            ' Search, column filters and sorting are cleared first so that the view's row order
            ' matches the underlying table. MaliyetRecete relies on this, because it reads row i
            ' from the view and writes the prices into dt.Rows(i).
            GridViewReceteMaliyetDetay.ClearFindFilter()
            GridViewReceteMaliyetDetay.ClearColumnsFilter()
            GridViewReceteMaliyetDetay.ClearSorting()
            GridViewReceteMaliyetDetay.FocusedRowHandle = -1

            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(ObredexComponents.ObredexWaitForm1))
            MaliyetRecete()
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm()

            ' Summaries are cleared before they are added again, so repeated listings do not stack
            ' duplicate footer totals. Euro and dollar totals show five decimals and lira totals
            ' show two.
            colMALIYETEURO.Summary.Clear()
            colMALIYETUSD.Summary.Clear()
            colMALIYET.Summary.Clear()
            colMALIYETEURO.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
                                New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "MALIYETEURO", "Toplam={0:n5}")})
            colMALIYETUSD.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
                                New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "MALIYETUSD", "Toplam={0:n5}")})
            colMALIYET.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
                                New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "MALIYET", "Toplam={0:n2}")})
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the recipe explosion query, removes excluded stations in memory, prices each remaining
    ''' row and rebuilds the pivot from the result.
    ''' </summary>
    Sub MaliyetRecete()

        Try
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
            Baglan.Open()
            Dim Komut As New SqlClient.SqlCommand
            Komut.Connection = Baglan
            Dim atla As String = ""
            ' Builds atla as a quoted, comma-separated list of excluded codes. For example,
            ' stations M1 and M2 give 'M1','M2' once the trailing comma is trimmed. With no
            ' stations atla stays empty, so no row is excluded.
            For i2 As Integer = 0 To GridViewIstasyonlar.RowCount - 1
                Dim MAKKOD As String = GridViewIstasyonlar.GetRowCellValue(i2, "MAKKOD").ToString
                atla = atla & "'" & MAKKOD & "',"
            Next
            atla = atla.TrimEnd(",")

            Komut.Parameters.Clear()
            ' The query copies the TRECETEIZLE rows into a table variable. The recursive CTE
            ' starts at the roots (PARENTID '0') and multiplies each child's per-parent quantity
            ' by its parent's running total: a root of 2 with a child of 3 per unit gives 6. Zero
            ' totals are dropped and matching rows are summed. URTRECOPR is split on ';' through
            ' XML into one row per operation, numbered per stock and recipe code. A blank
            ' operation becomes a single SATINALMA row with SIRANO 0. A tree deeper than 100
            ' levels makes the query fail.
            Komut.CommandText = "
DECLARE @ReceteSatirlari TABLE (
    ID VARCHAR(64),
    PARENTID VARCHAR(64),
    URTRECKOD VARCHAR(40),
    URTRECSTKKOD VARCHAR(40),
    URTRECSTKCINS VARCHAR(80),
    URTRECSTKBRM VARCHAR(40),
    URTRECMIKTAR DECIMAL(28,9),
    URTRECOPR VARCHAR(400),
    URTRECOPRSURE VARCHAR(200),
    URTRECSETUPSURE VARCHAR(200),
    URTRECISTASYON VARCHAR(200)
);

-- ID/PARENTID degerlerini ayni acilimdan alarak her kullanim yolunu koru.
INSERT INTO @ReceteSatirlari
SELECT ID,PARENTID,URTRECKOD,URTRECSTKKOD,URTRECSTKCINS,URTRECSTKBRM,
       URTRECMIKTAR,URTRECOPR,URTRECOPRSURE,URTRECSETUPSURE,URTRECISTASYON
FROM ..TRECETEIZLE(@RECKOD);

;WITH MiktarliRecete AS (
    SELECT R.*, CAST(R.URTRECMIKTAR AS DECIMAL(28,9)) AS TOPLAMMIKTAR
    FROM @ReceteSatirlari R
    WHERE R.PARENTID = '0'

    UNION ALL

    SELECT C.*, CAST(P.TOPLAMMIKTAR * C.URTRECMIKTAR AS DECIMAL(28,9)) AS TOPLAMMIKTAR
    FROM @ReceteSatirlari C
    INNER JOIN MiktarliRecete P ON C.PARENTID = P.ID
)
	SELECT 
    Final.URTRECSTKKOD,
    Final.URTRECSTKCINS,
    Final.URTRECSTKBRM,
    -- Operasyonu olmayanlar için SIRA_NO 0 döner, diğerleri 1, 2, 3...
    CASE WHEN Final.URTEMRHAROPERASYONADI = 'SATINALMA' THEN 0 ELSE Final.SIRANO END AS SIRANO,
    Final.URTEMRHAROPERASYON,
    Final.URTEMRHAROPERASYONADI,
    Final.URTRECOPR,
    Final.URTRECOPRSURE,
    Final.URTRECSETUPSURE,
    Final.URTRECISTASYON,
    SUM(Final.MIKTAR) AS MIKTAR
FROM (
    SELECT 
        T1.URTRECSTKKOD,
        T1.URTRECSTKCINS,
        T1.URTRECSTKBRM,
        T1.URTRECOPR,
        T1.URTRECOPRSURE,
        T1.URTRECSETUPSURE,
        T1.URTRECISTASYON,
        -- Operasyon doluysa sıra no ver, boşsa 0 ver (birleşmeleri için)
        CASE 
            WHEN LTRIM(RTRIM(ISNULL(n.v.value('.', 'nvarchar(100)'), ''))) = '' THEN 0 
            ELSE ROW_NUMBER() OVER (PARTITION BY T1.URTRECSTKKOD,T1.URTRECKOD ORDER BY (SELECT NULL)) 
        END AS SIRANO,
        ISNULL(T3.URTROTAKISAKOD, 
            CASE WHEN LTRIM(RTRIM(ISNULL(n.v.value('.', 'nvarchar(100)'), ''))) = '' THEN 'SATINALMA' ELSE LTRIM(RTRIM(n.v.value('.', 'nvarchar(100)'))) END
        ) AS URTEMRHAROPERASYON,
        ISNULL(T3.URTROTAACIKLAMA, 
            CASE WHEN LTRIM(RTRIM(ISNULL(n.v.value('.', 'nvarchar(100)'), ''))) = '' THEN 'SATINALMA' ELSE LTRIM(RTRIM(n.v.value('.', 'nvarchar(100)'))) END
        ) AS URTEMRHAROPERASYONADI,
        T1.URTRECMIKTAR AS MIKTAR
    FROM (
        SELECT 
            URTRECKOD,URTRECSTKKOD, URTRECSTKCINS, URTRECSTKBRM, SUM(TOPLAMMIKTAR) AS URTRECMIKTAR, URTRECOPR, URTRECOPRSURE, URTRECSETUPSURE, URTRECISTASYON,
            -- Operasyon alanı boşsa bile en az bir düğüm oluşturuyoruz (birleşme için)
            CAST('<x>' + REPLACE(CASE WHEN ISNULL(URTRECOPR,'') = '' THEN ' ' ELSE URTRECOPR END, ';', '</x><x>') + '</x>' AS XML) AS OprXML
        FROM MiktarliRecete
        WHERE TOPLAMMIKTAR <> 0
GROUP BY URTRECKOD,URTRECSTKKOD,URTRECSTKCINS,URTRECSTKBRM,URTRECOPR,URTRECOPRSURE,URTRECSETUPSURE,URTRECISTASYON
    ) T1
    CROSS APPLY OprXML.nodes('/x') AS n(v)
    LEFT JOIN TURTROTA T3 ON LTRIM(RTRIM(n.v.value('.', 'nvarchar(100)'))) = T3.URTROTAKOD
) AS Final
GROUP BY 
    Final.URTRECSTKKOD,
    Final.URTRECSTKCINS,
    Final.URTRECSTKBRM,
    CASE WHEN Final.URTEMRHAROPERASYONADI = 'SATINALMA' THEN 0 ELSE Final.SIRANO END,
    Final.URTEMRHAROPERASYON,
    Final.URTEMRHAROPERASYONADI,
    Final.URTRECOPR,
    Final.URTRECOPRSURE,
    Final.URTRECSETUPSURE,
    Final.URTRECISTASYON
ORDER BY final.URTRECSTKKOD,SIRANO
OPTION (MAXRECURSION 100)"

            ' The trimmed recipe code is the only query parameter; excluding stations happens
            ' afterwards on the filled table.
            Komut.Parameters.Add("@RECKOD", SqlDbType.VarChar, 40).Value = txtRecKod.Text.Trim
            Dim da As New SqlClient.SqlDataAdapter(Komut)
            Dim dt As New DataTable
            da.Fill(dt)
            ' An operation's station is the SIRANO-th entry of URTRECISTASYON. Rows whose station is
            ' in atla are left out of the listing.
            For Each satir As DataRow In dt.Select("SIRANO > 0")
                Dim istasyonlar() As String = satir("URTRECISTASYON").ToString.Split(";"c)
                If satir("SIRANO") <= istasyonlar.Length AndAlso atla.Contains("'" & istasyonlar(satir("SIRANO") - 1).Trim & "'") Then satir.Delete()
            Next
            ' AcceptChanges removes the deleted rows for good before the table is bound, so the
            ' grid and the pricing loop see only the kept rows.
            dt.AcceptChanges()
            GridControl1.DataSource = dt
            ' The cost columns are added after binding, so they start as DBNull and are filled by
            ' the loop below. Their names match the columns formatted in the Load handler.
            dt.Columns.Add("BIRIMMALIYET", GetType(System.Decimal))
            dt.Columns.Add("MALIYET", GetType(System.Decimal))
            dt.Columns.Add("BIRIMMALIYETUSD", GetType(System.Decimal))
            dt.Columns.Add("MALIYETUSD", GetType(System.Decimal))
            dt.Columns.Add("BIRIMMALIYETEURO", GetType(System.Decimal))
            dt.Columns.Add("MALIYETEURO", GetType(System.Decimal))
            dt.Columns.Add("GENELMALIYET", GetType(System.Decimal))
            dt.Columns.Add("GENELMALIYETUSD", GetType(System.Decimal))
            dt.Columns.Add("GENELMALIYETEURO", GetType(System.Decimal))
            dt.Columns.Add("ISCILIKMALIYET", GetType(System.Decimal))
            dt.Columns.Add("ISCILIKMALIYETEURO", GetType(System.Decimal))
            dt.Columns.Add("ISCILIKMALIYETUSD", GetType(System.Decimal))
            dt.Columns.Add("SATINALMAMALIYET", GetType(System.Decimal))
            dt.Columns.Add("SATINALMAMALIYETUSD", GetType(System.Decimal))
            dt.Columns.Add("SATINALMAMALIYETEURO", GetType(System.Decimal))
            dt.Columns.Add("TOPLAMSURE", GetType(System.Decimal))
            dt.Columns.Add("EUROKUR", GetType(System.Decimal))
            dt.Columns.Add("USDKUR", GetType(System.Decimal))
            ' An empty result leaves the grid bound but skips pricing, the tab switch and the
            ' pivot.
            If GridViewReceteMaliyetDetay.RowCount = 0 Then
            Else
                For i As Integer = 0 To GridViewReceteMaliyetDetay.DataRowCount - 1

                    ' A new ManageUretim is created for every row and is given the same Komut used
                    ' by the query above, along with the master, user and company names.
                    Dim tMali As New ObredexCommon.Obredex.Data.TTech.Manage.ManageUretim(Komut, MasterName, KulKod, SirketName)
                    Dim STOKKOD As String = GridViewReceteMaliyetDetay.GetRowCellValue(i, "URTRECSTKKOD").ToString
                    Dim OPERASYON As String = GridViewReceteMaliyetDetay.GetRowCellValue(i, "URTEMRHAROPERASYON").ToString
                    ' SIRANO and MIKTAR are taken from the cell object by implicit conversion; the
                    ' string fields use ToString, so a null cell becomes an empty string.
                    Dim SIRANO As Integer = GridViewReceteMaliyetDetay.GetRowCellValue(i, "SIRANO")
                    Dim OPERASYONU As String = GridViewReceteMaliyetDetay.GetRowCellValue(i, "URTRECOPR").ToString
                    Dim OPERASYONSURE As String = GridViewReceteMaliyetDetay.GetRowCellValue(i, "URTRECOPRSURE").ToString
                    Dim SETUPSURE As String = GridViewReceteMaliyetDetay.GetRowCellValue(i, "URTRECSETUPSURE").ToString
                    Dim ISTASYON As String = GridViewReceteMaliyetDetay.GetRowCellValue(i, "URTRECISTASYON").ToString
                    Dim MIKTAR As Decimal = GridViewReceteMaliyetDetay.GetRowCellValue(i, "MIKTAR")
                    ' For purchase rows the operation code is passed empty and SIRANO is 0. Every
                    ' returned figure is then copied into the table row with the same index as the
                    ' view row it was read from.
                    Dim Mali As ObredexCommon.Obredex.Data.TTech.Manage.ManageUretim.MaliyetToplam = tMali.MaliyetHesaplaTeorikSatir(STOKKOD, MIKTAR, Komut, "1", "", "", If(OPERASYON = "SATINALMA", "", OPERASYON), SIRANO, OPERASYONU, OPERASYONSURE, SETUPSURE, ISTASYON)
                    dt.Rows(i)("GENELMALIYET") = Mali.GenelUretimMaliyet
                    dt.Rows(i)("GENELMALIYETEURO") = Mali.GenelUretimMaliyetEuro
                    dt.Rows(i)("GENELMALIYETUSD") = Mali.GenelUretimMaliyetUsd

                    dt.Rows(i)("ISCILIKMALIYET") = Mali.IscilikMaliyet
                    dt.Rows(i)("ISCILIKMALIYETEURO") = Mali.IscilikMaliyetEuro
                    dt.Rows(i)("ISCILIKMALIYETUSD") = Mali.IscilikMaliyetUsd

                    dt.Rows(i)("SATINALMAMALIYET") = Mali.SatinalmaMaliyet
                    dt.Rows(i)("SATINALMAMALIYETEURO") = Mali.SatinalmaMaliyetEuro
                    dt.Rows(i)("SATINALMAMALIYETUSD") = Mali.SatinalmaMaliyetUsd

                    dt.Rows(i)("BIRIMMALIYET") = Mali.BirimMaliyet
                    dt.Rows(i)("MALIYET") = Mali.ToplamMaliyet
                    dt.Rows(i)("BIRIMMALIYETEURO") = Mali.BirimMaliyetEuro
                    dt.Rows(i)("MALIYETEURO") = Mali.ToplamMaliyetEuro
                    dt.Rows(i)("BIRIMMALIYETUSD") = Mali.BirimMaliyetUsd
                    dt.Rows(i)("MALIYETUSD") = Mali.ToplamMaliyetUsd
                    dt.Rows(i)("TOPLAMSURE") = Mali.ToplamSure
                    dt.Rows(i)("EUROKUR") = Mali.EurKur
                    dt.Rows(i)("USDKUR") = Mali.UsdKur

                Next

                ' After pricing, the report tab and its detail page are brought forward so the
                ' user sees the result.
                XtraTabControl1.SelectedTabPage = tabRapor
                XtraTabControl2.SelectedTabPage = tabDetay

                ' The pivot is rebuilt on each listing with one field per visible detail-grid
                ' column. The fields go into the filter area in column order, with AreaIndex
                ' counting up from 0, so the user can drag them to any area. Values, totals and
                ' grand totals all use the Fiyat precision.
                PivotGridControl1.Fields.Clear()
                PivotGridControl1.DataSource = GridControl1.DataSource
                Dim cnt As Integer = 0
                For Each c As DevExpress.XtraGrid.Columns.GridColumn In GridViewReceteMaliyetDetay.Columns
                    If c.Visible Then

                        Dim p As New DevExpress.XtraPivotGrid.PivotGridField

                        p.FieldName = c.FieldName
                        p.Caption = c.Caption
                        p.Name = "fld_" & c.FieldName
                        p.Area = DevExpress.XtraPivotGrid.PivotArea.FilterArea
                        p.AreaIndex = cnt
                        cnt += 1
                        p.Options.ShowInCustomizationForm = True
                        p.AllowedAreas = DevExpress.XtraPivotGrid.PivotGridAllowedAreas.All

                        With p.ValueFormat
                            .FormatType = DevExpress.Utils.FormatType.Numeric
                            .FormatString = HaneBoy.Fiyat
                        End With
                        With p.TotalCellFormat
                            .FormatType = DevExpress.Utils.FormatType.Numeric
                            .FormatString = HaneBoy.Fiyat
                        End With
                        With p.GrandTotalCellFormat
                            .FormatType = DevExpress.Utils.FormatType.Numeric
                            .FormatString = HaneBoy.Fiyat
                        End With
                        PivotGridControl1.Fields.Add(p)
                    End If
                Next
            End If
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Private Sub btnDisaVer_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDisaVer.ItemClick
        Try
            ' Exports the detail grid view as it is currently shown, under the title Stok Maliyet.
            Dim frm As New ObredexForms.FrmExport(GridViewReceteMaliyetDetay, "Stok Maliyet")
            frm.ShowDialog()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub XtraTabControl1_SelectedPageChanging(sender As Object, e As DevExpress.XtraTab.TabPageChangingEventArgs) Handles XtraTabControl1.SelectedPageChanging
        Try
            Dim tab As String = e.Page.Name

            ' Export and print are disabled on the criteria tab. Moving to another tab enables
            ' them only when the detail grid has rows; otherwise they keep their current state.
            If tab = tabKriterler.Name Then
                btnDisaVer.Enabled = False
                btnYazdir.Enabled = False
            Else
                If GridViewReceteMaliyetDetay.RowCount > 0 Then
                    btnDisaVer.Enabled = True
                    btnYazdir.Enabled = True
                End If
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Private Sub FrmMaliyetHesapRecete_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' When Bekle is True the user is asked before closing, and any answer other than OK
            ' cancels the close. When Bekle is False the form closes without asking.
            If Bekle Then
                If Msg.Sor(Msg.AskClose, True) = Windows.Forms.DialogResult.OK Then
                    e.Cancel = False
                Else
                    e.Cancel = True
                End If
            Else
                e.Cancel = False
            End If

        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Private Sub btnKapat_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnKapat.ItemClick
        Try
            Me.Close()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub GridView1_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs)
        Try
            ' Shows null dates and dates in the year 1900 as blank for three date fields. A value
            ' that cannot be converted to a date throws into the empty handler, which leaves the
            ' default text in place.
            If e.Column.FieldName = "STKHARTAR" Then
                e.DisplayText = If((IsDBNull(e.Value) Or e.Value Is Nothing), "", If(CDate(e.Value).Year = 1900, "", e.Value))
            ElseIf e.Column.FieldName = "SIRLOGILKTAR" Then
                e.DisplayText = If((IsDBNull(e.Value) Or e.Value Is Nothing), "", If(CDate(e.Value).Year = 1900, "", e.Value))
            ElseIf e.Column.FieldName = "SIRLOGSONTAR" Then
                e.DisplayText = If((IsDBNull(e.Value) Or e.Value Is Nothing), "", If(CDate(e.Value).Year = 1900, "", e.Value))
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub txtEkleyen_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            ' Opens the user list and writes the first selected user's code into whichever button
            ' editor raised the event.
            Dim frm As New ObredexForms.FrmListKulKart
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Text = frm.Result(0).KulKod
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub


    Private Sub txtRecKod_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles txtRecKod.ButtonClick

        ' Opens the recipe list with the karisim recipe type and writes the first chosen recipe
        ' code into the recipe code box that raised the event.
        Dim FrmList As New ObredexUretimForms.FrmReceteList("", Enums.ReceteType.karisim, True)
        If FrmList.ShowDialog = Windows.Forms.DialogResult.OK Then
            TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Text = FrmList.Result(0).RecKod
        End If
    End Sub

End Class
