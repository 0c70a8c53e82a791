''' <summary>
''' Computes the realised cost of a production order and every order linked beneath it, then shows
''' the result in a detail grid and a pivot grid. The constructor loads the operation lookup, and
''' the user can build a list of operations to leave out. btnListe resets the detail view and calls
''' MaliyetUretimEmri, which runs one query for work movements, purchase order lines and depot
''' consumption. For each row, it calls MaliyetHesaplaGerceklesen, which picks a cost source and
''' converts the result with DovizKurlariniYukle and DovizMaliyetleriniHesapla. One connection and
''' one command are shared by all these steps. Every helper clears the parameters and replaces the
''' CommandText, so the calls must run one after another.
''' </summary>
Public Class FrmMaliyetHesapUretimEmri
    ''' <summary>
    ''' Shared connection. OperasyonGetir and MaliyetUretimEmri each close and reopen it, and the
    ''' command built on it in MaliyetUretimEmri is passed to every cost helper.
    ''' </summary>
    Private Baglan As New SqlClient.SqlConnection(ObredexCommon.Islemler.Command.Connection.ConnectionString)
    Private Msg As New ObredexCommon.Obredex.Editors.Messages(ObredexCommon.Islemler.ApplicationName)
    Private con As New ObredexCommon.Obredex.Convert
    Private Kisit As New ObredexCommon.Obredex.Kisit.Controls(ObredexCommon.Islemler.KulInfo.KULKISITKOD, ObredexCommon.Islemler.Command)

    ''' <summary>
    ''' When True, FormClosing asks before closing. Within this class it is only ever set to False.
    ''' </summary>
    Public Bekle As Boolean = False


    ''' <summary>
    ''' Operations the user has chosen to leave out of the listing. OperasyonGetir creates its
    ''' columns, btnIstasyonEkle adds rows, secOperasyonSil removes them, and MaliyetUretimEmri
    ''' reads the codes back through GridViewIstasyonlar.
    ''' </summary>
    Private dtIstasyonList As New DataTable

    ''' <summary>
    ''' InitializeComponent must run first so that the controls passed to the layout helper and
    ''' filled by OperasyonGetir exist.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()
            Dim sr As New ObredexCommon.Obredex.Editors.SaveRestore(ObredexCommon.Islemler.LayoutPath, ObredexCommon.Islemler.KulKod)
            sr.EventObject(Me.PivotGridControl1, Me.Name)
            sr.EventObject(Me.GridViewDetay, Me.Name)
            ' Runs from the constructor so that the lookup and the exclusion table exist before
            ' Load and before any button can be used.
            OperasyonGetir()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the operation lookup from TURTROTA, then gives dtIstasyonList its two columns and
    ''' binds it to GridControl2.
    ''' </summary>
    Public Sub OperasyonGetir()
        Try
            ' The connection is reopened here and left open for the queries that follow.
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
            Baglan.Open()

            Dim Komut1 As New SqlClient.SqlCommand
            Komut1.Connection = Baglan
            ' The company database name is prefixed as "database..table", so the query reads the
            ' company's own TURTROTA.
            Komut1.CommandText = "SELECT URTROTAKOD,URTROTAACIKLAMA FROM " & ObredexCommon.Islemler.SirketName & "..TURTROTA "
            Dim SQLAdapter1 As New SqlClient.SqlDataAdapter(Komut1)
            Dim dt As New DataTable()
            SQLAdapter1.Fill(dt)
            txtOperasyonSec.Properties.DataSource = dt
            ' EditValue then holds the URTROTAKOD of the chosen row, which btnIstasyonEkle
            ' compares against the codes already listed.
            txtOperasyonSec.Properties.ValueMember = "URTROTAKOD"
            txtOperasyonSec.Properties.DisplayMember = "URTROTAACIKLAMA"


            ' Columns are added on every call, so this method must run only once per form. A
            ' second call fails on the duplicate column names, and the Catch shows the error.
            dtIstasyonList.Columns.Add("URTROTAKOD", GetType(System.String))
            dtIstasyonList.Columns.Add("URTROTAACIKLAMA", GetType(System.String))
            GridControl2.DataSource = dtIstasyonList

        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the focused row from the exclusion list. Any error is swallowed without a message.
    ''' </summary>
    Private Sub secOperasyonSil_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles secOperasyonSil.ButtonClick
        Try


            GridViewIstasyonlar.DeleteRow(GridViewIstasyonlar.FocusedRowHandle)
            ' Rows are accepted when added, so DeleteRow only marks them Deleted and leaves them
            ' in Rows. AcceptChanges removes them for good; otherwise the duplicate loop in
            ' btnIstasyonEkle would read a deleted row and throw.
            dtIstasyonList.AcceptChanges()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds the selected operation to the exclusion list unless its code is already there.
    ''' </summary>
    Private Sub btnIstasyonEkle_Click() Handles btnIstasyonEkle.Click
        Try
            If txtOperasyonSec.EditValue Is Nothing Then
                Msg.Mesaj("Lütfen İstasyon Seçimi Yapınız ...", True)
                txtOperasyonSec.Focus()
                Exit Sub
            Else
                Dim c As Integer = 0
                For i As Integer = 0 To dtIstasyonList.Rows.Count - 1 Step 1
                    ' Stored codes are trimmed but EditValue is not. If "K01" is already listed
                    ' and is selected again, c becomes 1 and the duplicate message is shown.
                    If dtIstasyonList.Rows(i)("URTROTAKOD").ToString.Trim = txtOperasyonSec.EditValue.ToString Then
                        c += 1
                    End If
                Next
                If c = 0 Then
                    ' Code and description are taken from the lookup's selected row, matching the
                    ' two columns created in OperasyonGetir.
                    dtIstasyonList.Rows.Add(txtOperasyonSec.GetColumnValue("URTROTAKOD").ToString(), txtOperasyonSec.GetColumnValue("URTROTAACIKLAMA").ToString())
                    txtOperasyonSec.EditValue = Nothing
                    ' Accepting the new row keeps it Unchanged. A later delete then marks it
                    ' Deleted, and the AcceptChanges in secOperasyonSil removes it.
                    dtIstasyonList.AcceptChanges()
                Else
                    Msg.Mesaj("İstasyon Daha Önce Seçilmiş ...", True)
                    txtOperasyonSec.EditValue = Nothing
                    Exit Sub
                End If

            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    Public Sub FrmMaliyetHesapUretimEmri_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The currency date defaults to today. MaliyetUretimEmri also falls back to today if
            ' it is still empty.
            If txtDovTarihi.EditValue Is Nothing Then txtDovTarihi.EditValue = Date.Today


            Dim Titles = New ObredexCommon.Obredex.Data.Eta.Titles(ObredexCommon.Islemler.Command, ObredexCommon.Obredex.Enums.Moduller.Stok)
            Dim Result = Titles.Islem(ObredexCommon.Obredex.Data.Eta.Titles.Type.Eta)
            Dim sr As New ObredexCommon.Obredex.Editors.SaveRestore(ObredexCommon.Islemler.LayoutPath, ObredexCommon.Islemler.KulKod)
            sr.EventObject(Me.GridViewDetay, Me.Name)

            Dim ObredexGrid As New ObredexCommon.Obredex.Views.Grid(Me.GridViewDetay, BarManager1)
            ObredexGrid.ListeAyar(60, True)

            ' These three columns are forced visible at fixed positions on each load. The pivot
            ' built in MaliyetUretimEmri takes only visible columns, so these three are among its
            ' fields.
            Me.colURTEMRID.Visible = True
            Me.colURTEMRID.VisibleIndex = 0
            Me.GridColumn1.Visible = True
            Me.GridColumn1.VisibleIndex = 6
            Me.GridColumn5.Visible = True
            Me.GridColumn5.VisibleIndex = 7


            ' Local-currency totals get the Fiyat format and their foreign-currency versions get
            ' DovizFiyat.
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colMALIYET, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colMALIYETEURO, ObredexCommon.Islemler.HaneBoy.DovizFiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colMALIYETUSD, ObredexCommon.Islemler.HaneBoy.DovizFiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)


            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colBIRIMMALIYET, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colBIRIMMALIYETEURO, ObredexCommon.Islemler.HaneBoy.DovizFiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colBIRIMMALIYETUSD, ObredexCommon.Islemler.HaneBoy.DovizFiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)


            ' The exchange-rate columns use the foreign-currency format.
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colEUROKUR, ObredexCommon.Islemler.HaneBoy.DovizFiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colUSDKUR, ObredexCommon.Islemler.HaneBoy.DovizFiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)

            ' Quantities get the Miktar format rather than a price format.
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colMIKTAR, ObredexCommon.Islemler.HaneBoy.Miktar, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)

            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colISCILIKMALIYET, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colISCILIKMALIYETEURO, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colISCILIKMALIYETUSD, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)

            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colGENELMALIYET, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colGENELMALIYETEURO, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colGENELMALIYETUSD, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)

            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colSATINALMAMALIYET, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colSATINALMAMALIYETEUR, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colSATINALMAMALIYETUSD, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)

            ' TOPLAMSURE holds minutes but uses the Fiyat format.
            ObredexCommon.Obredex.Editors.HaneBoy.Column(Me.colTOPLAMSURE, ObredexCommon.Islemler.HaneBoy.Fiyat, ObredexCommon.Obredex.Editors.HaneBoy.ButtonType.None)

        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub btnTemizle_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTemizle.ItemClick
        Try
            Yeni()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns to the criteria tab and unbinds the result grid. The order id, the currency date and
    ''' the exclusion list are kept.
    ''' </summary>
    Public Sub Yeni()
        Try
            XtraTabControl1.SelectedTabPage = tabKriterler
            GridControl1.DataSource = ""


            Bekle = False
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a wait form while the listing runs.
    ''' </summary>
    Public Sub btnListe_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnListe.ItemClick
        Try
            ' Filters, sorting and focus are reset first because MaliyetUretimEmri reads row handle i
            ' from GridViewDetay and writes the result into dt(i). The two only line up while the
            ' view shows rows in data source order.
            GridViewDetay.ClearFindFilter()
            GridViewDetay.ClearColumnsFilter()
            GridViewDetay.ClearSorting()
            GridViewDetay.FocusedRowHandle = -1

            ' MaliyetUretimEmri catches its own errors, so CloseForm is reached even when the listing
            ' fails.
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(ObredexComponents.ObredexWaitForm1))
            MaliyetUretimEmri()
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the order id and loads the raw rows. It then computes the costs for each row into
    ''' extra columns of the same table and rebuilds the pivot fields from the visible grid columns.
    ''' </summary>
    Public Sub MaliyetUretimEmri()
        Try

            Dim urtEmrId As Integer
            ' Convert.ToString turns a missing value into "", so empty input fails TryParse. "0"
            ' or "-3" parse but are rejected by the range check.
            If Not Integer.TryParse(Convert.ToString(txtUrtEmrId.EditValue), urtEmrId) OrElse urtEmrId <= 0 Then
                Msg.Mesaj("Lütfen geçerli bir üretim emri Id giriniz ...", True)
                txtUrtEmrId.Focus()
                Exit Sub
            End If

            If Baglan.State = ConnectionState.Open Then Baglan.Close()
            Baglan.Open()
            Dim komut1 As New SqlClient.SqlCommand
            komut1.Connection = Baglan

            ' Builds one named placeholder per excluded operation. Two rows give "@IST0,@IST1,"
            ' and TrimEnd leaves "@IST0,@IST1". With no rows the string stays empty, and the NOT
            ' IN clause is left out entirely, since "NOT IN ()" is invalid SQL.
            Dim dahilEdilmeyecekIstasyonlar As String = ""
            Dim istasyonKodlari As New List(Of String)
            For i As Integer = 0 To GridViewIstasyonlar.RowCount - 1
                Dim istasyonKodu As String = GridViewIstasyonlar.GetRowCellValue(i, "URTROTAKOD").ToString
                dahilEdilmeyecekIstasyonlar += "@IST" & i & ","
                istasyonKodlari.Add(istasyonKodu)
            Next
            dahilEdilmeyecekIstasyonlar = dahilEdilmeyecekIstasyonlar.TrimEnd(","c)


            ' The recursive CTE starts from the given id and adds each order whose URTEMRBAGEMRID
            ' points at one already found. Self-linked orders are skipped, and MAXRECURSION caps
            ' the depth. Three UNION ALL branches follow. The first takes work movements of fiş
            ' type 5, minus excluded operations, and turns text duration into minutes: '01:30'
            ' gives 1*60+30 = 90. The second takes closed purchase order lines requested for these
            ' orders that have no 'FASON İMALAT' movement, with id 99999. The third takes
            ' requirement lines whose main depot is registered for the order.
            komut1.CommandText = "

;WITH UretimEmirleri AS (
    SELECT CAST(@URTEMRID AS INT) AS URTEMRID

    UNION ALL

    SELECT T0.URTEMRID
    FROM " & ObredexCommon.Islemler.SirketName & "..TURTEMRFIS T0
    INNER JOIN UretimEmirleri U ON T0.URTEMRBAGEMRID = U.URTEMRID
    WHERE T0.URTEMRID <> T0.URTEMRBAGEMRID
)
SELECT * FROM(
SELECT 
	T1.URTISHARID,
    T1.URTISHARURTEMRID AS URTEMRID,
    T1.URTISHARSTKKOD,
    T1.URTISHARSTKCINS," & vbNewLine &
"    T1.URTISHARSTKBRM," & vbNewLine &
"    T1.URTISHARISTASYON," & vbNewLine &
"    T1.URTISHAROPRTAKIPNO," & vbNewLine &
"    ISNULL(T3.URTROTAKISAKOD,'') AS URTISHAROPERASYON," & vbNewLine &
"    ISNULL(T3.URTROTAACIKLAMA,'') AS URTISHAROPERASYONADI," & vbNewLine &
"    SUM(T1.URTISHARMIKTAR) AS MIKTAR," & vbNewLine &
"    CASE " & vbNewLine &
"        WHEN T1.URTISHARSURE IS NULL OR T1.URTISHARSURE = '' THEN 0" & vbNewLine &
"        ELSE (CAST(LEFT(T1.URTISHARSURE, 2) AS INT) * 60) + CAST(RIGHT(T1.URTISHARSURE, 2) AS INT)" & vbNewLine &
"    END AS URTISHARSURE" & vbNewLine &
"FROM " & ObredexCommon.Islemler.SirketName & "..TURTISHAR T1" & vbNewLine &
"LEFT JOIN " & ObredexCommon.Islemler.SirketName & "..TURTISFIS T2 ON (T1.URTISHARFISID = T2.URTISID) " & vbNewLine &
"LEFT JOIN " & ObredexCommon.Islemler.SirketName & "..TURTROTA T3 ON (T1.URTISHAROPERASYON = T3.URTROTAKOD)" & vbNewLine &
"WHERE T2.URTISTIPNO = 5
AND T1.URTISHARURTEMRID IN (SELECT URTEMRID FROM UretimEmirleri)
" + (If(dahilEdilmeyecekIstasyonlar = "", "", "AND T1.URTISHAROPERASYON NOT IN (" & dahilEdilmeyecekIstasyonlar & ")")) + "
GROUP BY 
	T1.URTISHARID,
    T1.URTISHARURTEMRID,
    T1.URTISHARSTKKOD,
    T1.URTISHARSURE," & vbNewLine &
"    T1.URTISHARSTKCINS," & vbNewLine &
"    T1.URTISHARSTKBRM," & vbNewLine &
"    T1.URTISHARISTASYON," & vbNewLine &
"    T1.URTISHAROPRTAKIPNO," & vbNewLine &
"    T3.URTROTAKISAKOD," & vbNewLine &
"    T3.URTROTAACIKLAMA" & vbNewLine & vbNewLine &
"UNION ALL" & vbNewLine & vbTab & vbNewLine & vbNewLine &
"SELECT 99999 AS URTISHARID,T3.TALKAYNAKID AS URTEMRID,T1.SIPHARSTKKOD,T1.SIPHARSTKCINS,T1.SIPHARSTKBRM,'SATINALMA' AS ISTASYON,T1.SIPHARTAKIPNO, 'SATINALMA' AS OPERASYON,'SATINALMA' AS OPERASYONADI,T1.SIPHARMIKTAR,'' SURE
FROM " & ObredexCommon.Islemler.SirketName & "..SIPHAR T1
LEFT JOIN " & ObredexCommon.Islemler.SirketName & "..SATTAKIP T2 ON(T1.SIPHARTAKIPNO=T2.SIPHARTAKIPNO)
LEFT JOIN " & ObredexCommon.Islemler.SirketName & "..SATTALEP T3 ON(T2.TALTAKIPNO=T3.TALTAKIPNO)
WHERE T3.TALKAYNAK=7
AND T3.TALKAYNAKID IN (SELECT URTEMRID FROM UretimEmirleri)
AND T1.SIPHARGCFLAG=1
AND T1.SIPHARAKFLAG=1
AND EXISTS (
    SELECT 1
    FROM " & ObredexCommon.Islemler.SirketName & "..TURTEMRSATTALEP T4
    WHERE T4.URTEMRTALTAKIPNO = T1.SIPHARTAKIPNO
)
AND NOT EXISTS (
    SELECT 1
    FROM " & ObredexCommon.Islemler.SirketName & "..TURTISHAR IH
    INNER JOIN " & ObredexCommon.Islemler.SirketName & "..TURTROTA R ON IH.URTISHAROPERASYON = R.URTROTAKOD
    WHERE IH.URTISHARURTEMRID = T3.TALKAYNAKID
    AND IH.URTISHAROPRTAKIPNO = T1.SIPHARTAKIPNO
    AND R.URTROTAISLCINS = 'FASON İMALAT'
)
" & vbNewLine & "UNION ALL" & vbNewLine & vbNewLine & vbNewLine &
"SELECT
    I.URTEMRIHTID AS URTISHARID,
    I.URTEMRIHTEMRID AS URTEMRID,
    I.URTEMRIHTSTKKOD,
    I.URTEMRIHTSTKCINS,
    I.URTEMRIHTSTKBRM,
    'DEPODAN TÜKETİLDİ' AS ISTASYON,
    I.URTEMRIHTTAKIPNO AS TAKIPNO,
    'DEPODAN TÜKETİLDİ' AS OPERASYON,
    'DEPODAN TÜKETİLDİ' AS OPERASYONADI,
    I.URTEMRIHTMIKTAR AS MIKTAR,
    '' AS SURE
FROM " & ObredexCommon.Islemler.SirketName & "..TURTEMRIHT I
WHERE I.URTEMRIHTEMRID IN (SELECT URTEMRID FROM UretimEmirleri)
AND EXISTS (
    SELECT 1
    FROM " & ObredexCommon.Islemler.SirketName & "..TURTEMRDEP D
    WHERE D.URTEMRDEPEMRID = I.URTEMRIHTEMRID
    AND D.URTEMRDEPDEPKOD = I.URTEMRIHTANADEPO
)


)SS ORDER BY SS.URTEMRID, SS.URTISHARSTKKOD
OPTION (MAXRECURSION 100)"


            komut1.Parameters.Clear()
            ' The CTE seed and the ids it finds come from this one integer parameter.
            komut1.Parameters.Add("@URTEMRID", SqlDbType.Int).Value = urtEmrId
            For i As Integer = 0 To istasyonKodlari.Count - 1
                ' The placeholder numbers match those built above because both loops walk the same
                ' rows in the same order.
                komut1.Parameters.Add("@IST" & i, SqlDbType.VarChar).Value = istasyonKodlari(i)
            Next

            Dim sa1 As New SqlClient.SqlDataAdapter(komut1)
            Dim dt As New DataTable
            sa1.Fill(dt)

            ' dt is bound before the cost columns are added and filled, so the grid and dt refer
            ' to the same table.
            GridControl1.DataSource = dt

            ' These columns exist only in memory and are filled row by row below. dt is a new
            ' table on each listing, so adding them never clashes.
            dt.Columns.Add("MALIYET", GetType(Decimal))
            dt.Columns.Add("MALIYETUSD", GetType(Decimal))
            dt.Columns.Add("MALIYETEURO", GetType(Decimal))
            dt.Columns.Add("BIRIMMALIYET", GetType(Decimal))
            dt.Columns.Add("BIRIMMALIYETUSD", GetType(Decimal))
            dt.Columns.Add("BIRIMMALIYETEURO", GetType(Decimal))
            dt.Columns.Add("GENELMALIYET", GetType(Decimal))
            dt.Columns.Add("GENELMALIYETUSD", GetType(Decimal))
            dt.Columns.Add("GENELMALIYETEURO", GetType(Decimal))
            dt.Columns.Add("ISCILIKMALIYET", GetType(Decimal))
            dt.Columns.Add("ISCILIKMALIYETEURO", GetType(Decimal))
            dt.Columns.Add("ISCILIKMALIYETUSD", GetType(Decimal))
            dt.Columns.Add("SATINALMAMALIYET", GetType(Decimal))
            dt.Columns.Add("SATINALMAMALIYETUSD", GetType(Decimal))
            dt.Columns.Add("SATINALMAMALIYETEURO", GetType(Decimal))
            dt.Columns.Add("TOPLAMSURE", GetType(Decimal))
            dt.Columns.Add("KURTARIHI", GetType(DateTime))
            dt.Columns.Add("EUROKUR", GetType(Decimal))
            dt.Columns.Add("USDKUR", GetType(Decimal))


            ' With no rows, the method stops before switching tabs or rebuilding the pivot, so the
            ' user stays on the criteria tab.
            If GridViewDetay.RowCount = 0 Then
                Exit Sub
            End If


            For i As Integer = 0 To GridViewDetay.DataRowCount - 1
                Dim stkKod = GridViewDetay.GetRowCellValue(i, "URTISHARSTKKOD").ToString
                ' UNION ALL takes its column names from the first branch. Purchase rows therefore
                ' carry 'SATINALMA' and depot rows 'DEPODAN TÜKETİLDİ' here, and these labels pick
                ' the branch in MaliyetHesaplaGerceklesen.
                Dim operasyon = GridViewDetay.GetRowCellValue(i, "URTISHAROPERASYON").ToString
                Dim takipNo = GridViewDetay.GetRowCellValue(i, "URTISHAROPRTAKIPNO").ToString

                Dim ManageUretim As New ObredexCommon.Obredex.Data.PrileZo.Manage.ManageUretim(komut1 _
                                                                                 , ObredexCommon.Islemler.MasterName _
                                                                                 , ObredexCommon.Islemler.KulKod _
                                                                                 , ObredexCommon.Islemler.SirketName)


                ' A database NULL becomes 0. Purchase rows carry the fixed id 99999 here, but only
                ' the labour branch uses URTISHARID.
                Dim Miktar = If(IsDBNull(GridViewDetay.GetRowCellValue(i, "MIKTAR")), 0, CDec(GridViewDetay.GetRowCellValue(i, "MIKTAR")))
                Dim UrtIsHarId = If(IsDBNull(GridViewDetay.GetRowCellValue(i, "URTISHARID")), 0, CInt(GridViewDetay.GetRowCellValue(i, "URTISHARID")))
                Dim satirUrtEmrId = If(IsDBNull(GridViewDetay.GetRowCellValue(i, "URTEMRID")), 0, CInt(GridViewDetay.GetRowCellValue(i, "URTEMRID")))
                ' This date is only a fallback. Each cost branch may replace it with a date taken
                ' from the data before loading rates.
                Dim operasyonKurTarihi As Date = If(txtDovTarihi.EditValue Is Nothing, Date.Today, CDate(txtDovTarihi.EditValue).Date)

                ' The shared komut1 is reused inside. On any error the result is a zeroed
                ' MaliyetToplam marked MaliyetsizSaha, so the loop moves on to the next row.
                Dim maliyetSonuc As MaliyetToplam = MaliyetHesaplaGerceklesen(stkKod, komut1, Miktar, takipNo, operasyon, UrtIsHarId, satirUrtEmrId, operasyonKurTarihi)

                dt.Rows(i)("GENELMALIYET") = maliyetSonuc.GenelUretimMaliyet
                dt.Rows(i)("GENELMALIYETEURO") = maliyetSonuc.GenelUretimMaliyetEuro
                dt.Rows(i)("GENELMALIYETUSD") = maliyetSonuc.GenelUretimMaliyetUsd

                dt.Rows(i)("ISCILIKMALIYET") = maliyetSonuc.IscilikMaliyet
                dt.Rows(i)("ISCILIKMALIYETEURO") = maliyetSonuc.IscilikMaliyetEuro
                dt.Rows(i)("ISCILIKMALIYETUSD") = maliyetSonuc.IscilikMaliyetUsd

                dt.Rows(i)("SATINALMAMALIYET") = maliyetSonuc.SatinalmaMaliyet
                dt.Rows(i)("SATINALMAMALIYETEURO") = maliyetSonuc.SatinalmaMaliyetEuro
                dt.Rows(i)("SATINALMAMALIYETUSD") = maliyetSonuc.SatinalmaMaliyetUsd

                dt.Rows(i)("MALIYET") = maliyetSonuc.ToplamMaliyet
                dt.Rows(i)("MALIYETEURO") = maliyetSonuc.ToplamMaliyetEuro
                dt.Rows(i)("MALIYETUSD") = maliyetSonuc.ToplamMaliyetUsd

                dt.Rows(i)("BIRIMMALIYET") = maliyetSonuc.BirimMaliyet
                dt.Rows(i)("BIRIMMALIYETEURO") = maliyetSonuc.BirimMaliyetEuro
                dt.Rows(i)("BIRIMMALIYETUSD") = maliyetSonuc.BirimMaliyetUsd

                dt.Rows(i)("TOPLAMSURE") = maliyetSonuc.ToplamSure

                ' KurTarihi is set only when rates were loaded, so rows without a cost source keep
                ' a NULL rate date.
                If maliyetSonuc.KurTarihi.HasValue Then
                    dt.Rows(i)("KURTARIHI") = maliyetSonuc.KurTarihi.Value
                End If

                ' A rate of 0 means no rate was found on or after the rate date. In that case the
                ' foreign-currency columns above stay 0.
                dt.Rows(i)("EUROKUR") = maliyetSonuc.EurKur
                dt.Rows(i)("USDKUR") = maliyetSonuc.UsdKur


            Next


            XtraTabControl1.SelectedTabPage = tabRapor
            XtraTabControl2.SelectedTabPage = tabDetay


            'Ozet alanini olustur--------------
            Me.PivotGridControl1.Fields.Clear()

            'Veri kaynagi ayarla
            Me.PivotGridControl1.DataSource = GridControl1.DataSource

            'Gridviewdaki gorunen kolonlar icin pivot alani olustur
            Dim index As Integer = 0
            ' Clearing the fields first stops repeated listings from adding duplicates. Each
            ' visible column becomes a filter-area field in column order with the price format,
            ' and the user can move it to any area.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridViewDetay.Columns
                If col.Visible Then
                    Dim pivotFld As New DevExpress.XtraPivotGrid.PivotGridField()
                    pivotFld.FieldName = col.FieldName ' veri kaynagindaki gercek kolon adi
                    pivotFld.Caption = col.Caption
                    pivotFld.Name = "fld_" + col.FieldName
                    pivotFld.Area = DevExpress.XtraPivotGrid.PivotArea.FilterArea ' hangi alana konulacak
                    pivotFld.AreaIndex = index : index += 1
                    pivotFld.Options.ShowInCustomizationForm = True ' true olan degerler ozelleştirme formlarında da gosterilir, ornegin kolonlar secilirken
                    pivotFld.AllowedAreas = DevExpress.XtraPivotGrid.PivotGridAllowedAreas.All ' alanin alabilecegi tum pozisyonlar

                    pivotFld.ValueFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    pivotFld.ValueFormat.FormatString = ObredexCommon.Islemler.HaneBoy.Fiyat

                    pivotFld.TotalCellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    pivotFld.TotalCellFormat.FormatString = ObredexCommon.Islemler.HaneBoy.Fiyat

                    pivotFld.GrandTotalCellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    pivotFld.GrandTotalCellFormat.FormatString = ObredexCommon.Islemler.HaneBoy.Fiyat

                    Me.PivotGridControl1.Fields.Add(pivotFld)
                End If
            Next
            'Ozet alanini olustur--------------

        Catch ex As Exception
            Msg.Hata(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Exports the detail view as it is currently filtered and laid out, under the title "Stok
    ''' Maliyet".
    ''' </summary>
    Private Sub btnDisaVer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDisaVer.ItemClick
        Try
            Dim frm As New ObredexForms.FrmExport(GridViewDetay, "Stok Maliyet")
            frm.ShowDialog()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Export and print are turned off when moving to the criteria tab. On other tabs they are
    ''' turned on only if the detail view has rows; otherwise they keep their previous state.
    ''' </summary>
    Private Sub XtraTabControl1_SelectedPageChanging(sender As Object, e As DevExpress.XtraTab.TabPageChangingEventArgs) Handles XtraTabControl1.SelectedPageChanging
        Try
            Dim tabName As String = e.Page.Name
            If tabName = tabKriterler.Name Then
                btnDisaVer.Enabled = False
                btnYazdir.Enabled = False
            Else
                If GridViewDetay.RowCount > 0 Then
                    btnDisaVer.Enabled = True
                    btnYazdir.Enabled = True
                End If

            End If

        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation only while Bekle is True. Cancelling the question keeps the form open.
    ''' </summary>
    Private Sub FrmMaliyetHesapUretimEmri_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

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

    Private Sub btnKapat_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnKapat.ItemClick
        Try
            Me.Close()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows an empty cell for NULL dates and for dates in year 1900, which act as the empty-date
    ''' value, in three date fields. Errors are ignored.
    ''' </summary>
    Private Sub GridView1_CustomColumnDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs)
        Try
            If e.Column.FieldName = "STKHARTAR" Then
                e.DisplayText = If(IsDBNull(e.Value) Or (e.Value Is Nothing), "", If(CDate(e.Value).Year = 1900, "", e.Value))
            ElseIf e.Column.FieldName = "SIRLOGILKTAR" Then
                e.DisplayText = If(IsDBNull(e.Value) Or (e.Value Is Nothing), "", If(CDate(e.Value).Year = 1900, "", e.Value))
            ElseIf e.Column.FieldName = "SIRLOGSONTAR" Then
                e.DisplayText = If(IsDBNull(e.Value) Or (e.Value Is Nothing), "", If(CDate(e.Value).Year = 1900, "", e.Value))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the user list and writes the first chosen user code into the button editor that raised
    ''' the event.
    ''' </summary>
    Private Sub txtEkleyen_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Try
            Dim frm As New ObredexForms.FrmListKulKart
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Text = frm.Result(0).KulKod
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds an order's document number, its id and the list of its movements.
    ''' </summary>
    Public Class IResultUretim
        Public Property IsEmriEvrNo As String = ""
        Public Property IsEmriId As Integer = 0
        Public Property Hareketler As New List(Of IResultUretimHar)
    End Class
    ''' <summary>
    ''' One movement step: its depot and operation, and the ones that follow it.
    ''' </summary>
    Public Class IResultUretimHar
        Public Property DepoKodu As String = ""
        Public Property SonrakiDepoKodu As String = ""
        Public Property Operasyon As String = ""
        Public Property SonrakiOperasyon As String = ""
    End Class

    ''' <summary>
    ''' Result of one cost calculation. Each cost is held in local currency and in EUR and USD, with
    ''' the rates and dates used and a flag for rows where no cost source was found.
    ''' </summary>
    Public Class MaliyetToplam
        Public Property SatinalmaMaliyet As Decimal = 0
        Public Property SatinalmaMaliyetEuro As Decimal = 0
        Public Property SatinalmaMaliyetUsd As Decimal = 0

        Public Property IscilikMaliyet As Decimal = 0
        Public Property IscilikMaliyetEuro As Decimal = 0
        Public Property IscilikMaliyetUsd As Decimal = 0

        Public Property GenelUretimMaliyet As Decimal = 0
        Public Property GenelUretimMaliyetEuro As Decimal = 0
        Public Property GenelUretimMaliyetUsd As Decimal = 0

        Public Property ToplamMaliyet As Decimal = 0
        Public Property ToplamMaliyetEuro As Decimal = 0
        Public Property ToplamMaliyetUsd As Decimal = 0

        Public Property BirimMaliyet As Decimal = 0
        Public Property BirimMaliyetEuro As Decimal = 0
        Public Property BirimMaliyetUsd As Decimal = 0

        Public Property ToplamSure As Decimal = 0

        ''' <summary>
        ''' SonHareketTarihi comes from DovizBilgisiYukle, IsEmriKapamaTarihi from the labour
        ''' branch, and KurTarihi from DovizKurlariniYukle.
        ''' </summary>
        Public Property SonHareketTarihi As Date?
        Public Property IsEmriKapamaTarihi As Date?
        Public Property KurTarihi As Date?

        ''' <summary>
        ''' Zero means no rate, and DovizMaliyetleriniHesapla then skips that currency.
        ''' </summary>
        Public Property EurKur As Decimal = 0
        Public Property UsdKur As Decimal = 0

        ''' <summary>
        ''' Set when no price, order line, movement or machine row was found, and on errors. All
        ''' amounts then stay 0.
        ''' </summary>
        Public Property MaliyetsizSaha As Boolean = False
    End Class

    ''' <summary>
    ''' Chooses a cost source by operation. Subcontract operations and 'SATINALMA' use the purchase
    ''' order price. 'DEPODAN TÜKETİLDİ' uses stock cost up to the order's date. Any other operation
    ''' uses the machine rates times the movement's minutes. It then sums the totals, derives the
    ''' unit cost and converts both currencies.
    ''' </summary>
    Public Function MaliyetHesaplaGerceklesen(ByVal stkkod As String, ByVal komut As SqlClient.SqlCommand, ByVal miktar As Decimal, ByVal oprTakipNo As String, ByVal operasyon As String, ByVal urtIsHarId As Integer, ByVal urtEmrId As Integer, ByVal operasyonKurTarihi As Date) As MaliyetToplam
        Try
            Dim maliyetSonuc As New MaliyetToplam

            komut.Parameters.Clear()
            ' Returns 1 if the operation's short code belongs to a 'FASON İMALAT' route and 0
            ' otherwise. ExecuteScalar returns Nothing when no route has this short code, as with
            ' the 'SATINALMA' label.
            komut.CommandText = "SELECT TOP 1 CASE WHEN URTROTAISLCINS='FASON İMALAT' THEN 1 ELSE 0 END FROM " & ObredexCommon.Islemler.SirketName & "..TURTROTA WHERE URTROTAKISAKOD=@OPERASYON"
            komut.Parameters.Add("@OPERASYON", SqlDbType.VarChar).Value = operasyon
            Dim fasonTipKontrol = komut.ExecuteScalar()

            'Siparis maliyeti kisminda eğerki satinalmaysa ve farklı clagla kullanılmasına takıp no kurala bağlandıgı için istisna..
            If (fasonTipKontrol IsNot Nothing AndAlso Not IsDBNull(fasonTipKontrol) AndAlso CInt(fasonTipKontrol) = 1) OrElse operasyon = "SATINALMA" Then
                ' Gets the latest closed incoming order line for this tracking number and stock
                ' code.
                Dim dtFiyat = MaliyetGetirSiparis(komut, stkkod, oprTakipNo)

                If dtFiyat.Rows.Count > 0 Then
                    ''''''''''''SATINALMA MALİYETİ DÖVİZE GÖRE DEĞİŞİM GÖSTEREBİLECEĞİ İÇİN SİPARİŞ TARİHİNDEKİ KURUNDAN ALINACAK''''''
                    maliyetSonuc.SatinalmaMaliyet = DecimalDeger(dtFiyat.Rows(0)!SIPHARFIYAT) * miktar
                    ' Rates are taken on the order date when the line has one, and otherwise on
                    ' the date chosen on the form.
                    Dim kurTarihi As Date = operasyonKurTarihi
                    If dtFiyat.Columns.Contains("SIPHARTAR") AndAlso Not IsDBNull(dtFiyat.Rows(0)!SIPHARTAR) Then
                        kurTarihi = CDate(dtFiyat.Rows(0)!SIPHARTAR).Date
                    End If
                    DovizKurlariniYukle(maliyetSonuc, komut, kurTarihi)
                Else
                    maliyetSonuc.MaliyetsizSaha = True
                End If
            ElseIf operasyon = "DEPODAN TÜKETİLDİ" Then
                ' Starts empty so that a missing order date leads to MaliyetsizSaha instead of a
                ' lookup with no cutoff.
                Dim dtFiyat As New DataTable

                komut.Parameters.Clear()
                komut.CommandText = "SELECT TOP 1 URTEMRTAR FROM " & ObredexCommon.Islemler.SirketName & "..TURTEMRFIS WITH (NOLOCK) WHERE URTEMRID=@URTEMRID"
                komut.Parameters.Add("@URTEMRID", SqlDbType.Int).Value = urtEmrId
                Dim olusturmaTarihiSonuc = komut.ExecuteScalar()
                If olusturmaTarihiSonuc IsNot Nothing AndAlso Not IsDBNull(olusturmaTarihiSonuc) Then
                    ' Stock cost is filtered with in/out flag "1" and fiş type "2", with no source
                    ' or operation filter, up to the order's creation date.
                    dtFiyat = MaliyetGetir(komut, stkkod, "1", "2", "", "", CDate(olusturmaTarihiSonuc))
                End If

                If dtFiyat.Rows.Count > 0 Then
                    maliyetSonuc.SatinalmaMaliyet = DecimalDeger(dtFiyat.Rows(0)!STKHARFIYAT) * miktar
                    ' Only reached when dtFiyat has rows, which DovizBilgisiYukle needs before it
                    ' reads the first row.
                    DovizBilgisiYukle(maliyetSonuc, komut, dtFiyat, operasyonKurTarihi)
                Else
                    maliyetSonuc.MaliyetsizSaha = True
                End If
            Else
                komut.Parameters.Clear()

                ' Reads the movement's station, its duration in minutes and a closing date. The
                ' closing date is the movement end date, else the fiş date, else the movement
                ' date; years up to 1900 count as empty.
                komut.CommandText = "
SELECT
    T1.URTISHARISTASYON,
    CASE
        WHEN T1.URTISHARSURE IS NULL OR T1.URTISHARSURE = '' THEN 0
        ELSE (CAST(LEFT(T1.URTISHARSURE, 2) AS INT) * 60) + CAST(RIGHT(T1.URTISHARSURE, 2) AS INT)
    END AS GERCEKLESENSURE,
    CASE
        WHEN T1.URTISHARBITTAR IS NOT NULL AND YEAR(T1.URTISHARBITTAR) > 1900 THEN T1.URTISHARBITTAR
        WHEN T2.URTISTAR IS NOT NULL AND YEAR(T2.URTISTAR) > 1900 THEN T2.URTISTAR
        ELSE T1.URTISHARTAR
    END AS ISEMRIKAPAMATARIHI
FROM " & ObredexCommon.Islemler.SirketName & "..TURTISHAR T1 WITH (NOLOCK)
LEFT JOIN " & ObredexCommon.Islemler.SirketName & "..TURTISFIS T2 WITH (NOLOCK) ON T1.URTISHARFISID = T2.URTISID
WHERE T1.URTISHARID = @URTISHARID"
                komut.Parameters.Add("@URTISHARID", SqlDbType.Int).Value = urtIsHarId

                Dim dtIsHar As New DataTable
                Using sa1 As New SqlClient.SqlDataAdapter(komut)
                    sa1.Fill(dtIsHar)
                End Using

                If dtIsHar.Rows.Count > 0 Then
                    Dim istasyon As String = dtIsHar.Rows(0)!URTISHARISTASYON.ToString
                    Dim gerceklesenSure As Decimal = DecimalDeger(dtIsHar.Rows(0)!GERCEKLESENSURE)
                    Dim kurTarihi As Date = operasyonKurTarihi
                    ' ISEMRIKAPAMATARIHI can still be NULL when the movement date is NULL. The
                    ' form's date then stays as the rate date.
                    If Not IsDBNull(dtIsHar.Rows(0)!ISEMRIKAPAMATARIHI) Then
                        kurTarihi = CDate(dtIsHar.Rows(0)!ISEMRIKAPAMATARIHI).Date
                        maliyetSonuc.IsEmriKapamaTarihi = kurTarihi
                    End If


                    komut.Parameters.Clear()
                    ' The station is looked up as a machine code. Its labour and overhead rates
                    ' are multiplied by the minute count below.
                    komut.CommandText = "SELECT TOP 1 MAKISCILIKMALIYET,MAKGENELURTMALIYET FROM " & ObredexCommon.Islemler.SirketName & "..TMAKINE WHERE MAKKOD=@ISTASYON"
                    komut.Parameters.Add("@ISTASYON", SqlDbType.VarChar).Value = istasyon

                    Dim dtMaliyet As New DataTable
                    Using sa1 As New SqlClient.SqlDataAdapter(komut)
                        sa1.Fill(dtMaliyet)
                    End Using

                    If dtMaliyet.Rows.Count > 0 Then
                        Dim iscilikMaliyet As Decimal = DecimalDeger(dtMaliyet.Rows(0)!MAKISCILIKMALIYET)
                        Dim genelUretimMaliyeti As Decimal = DecimalDeger(dtMaliyet.Rows(0)!MAKGENELURTMALIYET)

                        ' With 90 minutes, a labour rate of 2.00 and an overhead rate of 1.50,
                        ' labour is 180 and overhead is 135. ToplamSure is set only in this
                        ' branch.
                        maliyetSonuc.ToplamSure = gerceklesenSure
                        maliyetSonuc.IscilikMaliyet = gerceklesenSure * iscilikMaliyet
                        maliyetSonuc.GenelUretimMaliyet = gerceklesenSure * genelUretimMaliyeti
                        DovizKurlariniYukle(maliyetSonuc, komut, kurTarihi)
                    Else
                        maliyetSonuc.MaliyetsizSaha = True
                    End If
                Else
                    maliyetSonuc.MaliyetsizSaha = True
                End If
            End If

            ' Only one branch fills amounts, so this adds the purchase or stock cost to the labour
            ' and overhead costs. For the example above: 0 + 180 + 135 = 315.
            maliyetSonuc.ToplamMaliyet = maliyetSonuc.SatinalmaMaliyet _
            + maliyetSonuc.IscilikMaliyet _
            + maliyetSonuc.GenelUretimMaliyet

            'Aslinda maliyet p5 0 geliyor, biz miktar 0 ise 1 kabul edip hesaplayalim
            Dim birimMiktar = If(miktar = 0, 1, miktar)
            ' For example, 315 / 45 = 7. With a quantity of 0, the unit cost equals the total.
            maliyetSonuc.BirimMaliyet = maliyetSonuc.ToplamMaliyet / birimMiktar

            ' Runs last because it divides each final local amount by the rates loaded by the
            ' chosen branch.
            DovizMaliyetleriniHesapla(maliyetSonuc)

            Return maliyetSonuc
        Catch ex As Exception
            ' Shows the stock code with the error, so the failing row can be identified while the
            ' loop continues.
            Msg.Mesaj(stkkod & " - " & ex.Message, True)
            Return New MaliyetToplam With {.MaliyetsizSaha = True}
        End Try
    End Function

    ''' <summary>
    ''' A database NULL and blank or whitespace text count as 0. Any other value goes through CDec,
    ''' which throws on non-numeric input, and the error lands in the caller's Catch.
    ''' </summary>
    Friend Shared Function DecimalDeger(deger As Object) As Decimal
        If IsDBNull(deger) OrElse String.IsNullOrWhiteSpace(deger) Then
            Return 0D
        End If

        Return CDec(deger)
    End Function

    ''' <summary>
    ''' Adds one row's amounts and minutes into a running total. Unit costs, rates, dates and the
    ''' flag are not added, since these do not sum.
    ''' </summary>
    Friend Shared Sub MaliyetToplaminaEkle(toplam As MaliyetToplam, satir As MaliyetToplam)
        toplam.SatinalmaMaliyet += satir.SatinalmaMaliyet
        toplam.SatinalmaMaliyetEuro += satir.SatinalmaMaliyetEuro
        toplam.SatinalmaMaliyetUsd += satir.SatinalmaMaliyetUsd
        toplam.IscilikMaliyet += satir.IscilikMaliyet
        toplam.IscilikMaliyetEuro += satir.IscilikMaliyetEuro
        toplam.IscilikMaliyetUsd += satir.IscilikMaliyetUsd
        toplam.GenelUretimMaliyet += satir.GenelUretimMaliyet
        toplam.GenelUretimMaliyetEuro += satir.GenelUretimMaliyetEuro
        toplam.GenelUretimMaliyetUsd += satir.GenelUretimMaliyetUsd
        toplam.ToplamMaliyet += satir.ToplamMaliyet
        toplam.ToplamMaliyetEuro += satir.ToplamMaliyetEuro
        toplam.ToplamMaliyetUsd += satir.ToplamMaliyetUsd
        toplam.ToplamSure += satir.ToplamSure
    End Sub

    ''' <summary>
    ''' Uses the first row's STKHARTAR as the rate date and records it when present. The table must
    ''' have at least one row if that column exists.
    ''' </summary>
    Friend Shared Sub DovizBilgisiYukle(maliyet As MaliyetToplam, komut As SqlClient.SqlCommand, dtFiyat As DataTable, varsayilanTarih As Date)
        Dim kurTarihi As Date = varsayilanTarih
        If dtFiyat.Columns.Contains("STKHARTAR") AndAlso Not IsDBNull(dtFiyat.Rows(0)!STKHARTAR) Then
            kurTarihi = CDate(dtFiyat.Rows(0)!STKHARTAR).Date
            maliyet.SonHareketTarihi = kurTarihi
        End If
        DovizKurlariniYukle(maliyet, komut, kurTarihi)
    End Sub

    ''' <summary>
    ''' Loads rates for today's date.
    ''' </summary>
    Friend Shared Sub GuncelDovizBilgisiYukle(maliyet As MaliyetToplam, komut As SqlClient.SqlCommand)
        DovizKurlariniYukle(maliyet, komut, Date.Today)
    End Sub

    ''' <summary>
    ''' Records the rate date, then reads the earliest nonzero 'MBNKESAT' EURO and USD rates on or
    ''' after it. If Monday has no rate and Tuesday does, Tuesday's is used; if none exists, 0.
    ''' </summary>
    Friend Shared Sub DovizKurlariniYukle(maliyet As MaliyetToplam, komut As SqlClient.SqlCommand, kurTarihi As Date)
        maliyet.KurTarihi = kurTarihi.Date

        ' A separate command is used so that the caller's komut keeps its text and parameters. It
        ' runs on the same connection.
        Using dovizKmt As New SqlClient.SqlCommand("SELECT " +
                                                       "ISNULL((SELECT TOP 1 DOVHARTUT FROM " & ObredexCommon.Islemler.MasterName & "..DOVHAR WITH (NOLOCK) WHERE DOVHARTUR='MBNKESAT' AND DOVHARTUT<>0 AND DOVHARKOD='EURO' AND DOVHARTAR>=@TARIH ORDER BY DOVHARTAR ASC),0) AS EURKUR, " +
                                                       "ISNULL((SELECT TOP 1 DOVHARTUT FROM " & ObredexCommon.Islemler.MasterName & "..DOVHAR WITH (NOLOCK) WHERE DOVHARTUR='MBNKESAT' AND DOVHARTUT<>0 AND DOVHARKOD='USD' AND DOVHARTAR>=@TARIH ORDER BY DOVHARTAR ASC),0) AS USDKUR",
                                                        komut.Connection)
            ' SqlClient rejects a command on a connection with an open transaction unless the
            ' command carries that transaction.
            If komut.Transaction IsNot Nothing Then
                dovizKmt.Transaction = komut.Transaction
            End If
            dovizKmt.Parameters.Add("@TARIH", SqlDbType.Date).Value = kurTarihi.Date
            ' The Using closes the reader before the caller runs the next command on the same
            ' connection, which allows only one open reader at a time.
            Using dovizRdr = dovizKmt.ExecuteReader()
                If dovizRdr.Read() Then
                    maliyet.EurKur = CDec(dovizRdr("EURKUR"))
                    maliyet.UsdKur = CDec(dovizRdr("USDKUR"))
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Divides each local amount by the rate, for example 315 / 35 = 9 EUR. A zero rate leaves that
    ''' currency's values as they were, which are 0 for a fresh result.
    ''' </summary>
    Friend Shared Sub DovizMaliyetleriniHesapla(maliyet As MaliyetToplam)
        If maliyet.EurKur <> 0 Then
            maliyet.SatinalmaMaliyetEuro = maliyet.SatinalmaMaliyet / maliyet.EurKur
            maliyet.IscilikMaliyetEuro = maliyet.IscilikMaliyet / maliyet.EurKur
            maliyet.GenelUretimMaliyetEuro = maliyet.GenelUretimMaliyet / maliyet.EurKur
            maliyet.ToplamMaliyetEuro = maliyet.ToplamMaliyet / maliyet.EurKur
            maliyet.BirimMaliyetEuro = maliyet.BirimMaliyet / maliyet.EurKur
        End If

        If maliyet.UsdKur <> 0 Then
            maliyet.SatinalmaMaliyetUsd = maliyet.SatinalmaMaliyet / maliyet.UsdKur
            maliyet.IscilikMaliyetUsd = maliyet.IscilikMaliyet / maliyet.UsdKur
            maliyet.GenelUretimMaliyetUsd = maliyet.GenelUretimMaliyet / maliyet.UsdKur
            maliyet.ToplamMaliyetUsd = maliyet.ToplamMaliyet / maliyet.UsdKur
            maliyet.BirimMaliyetUsd = maliyet.BirimMaliyet / maliyet.UsdKur
        End If
    End Sub

    ''' <summary>
    ''' Runs STOKMALIYETGETIR with the filters passed as text lists, replacing the command's text
    ''' and parameters. Callers read STKHARFIYAT and STKHARTAR from the first row of the result.
    ''' </summary>
    Friend Shared Function MaliyetGetir(ByVal komut As SqlClient.SqlCommand, ByVal stkkod As String _
                                  , MdlSartGcFlag As String _
                                  , MdlSartFisTipi As String _
                                  , MdlSartKaynak As String _
                                  , MdlSartOperasyonKisaKod As String _
                                  , Optional ByVal MdlSonTarih As Date? = Nothing) As DataTable
        Try


            komut.Parameters.Clear()

            komut.CommandText = "
EXEC STOKMALIYETGETIR
    @STKKOD = @STKKOD,
    @TIPLER = @TIPLER,
    @GCFLAGLIST = @GCFLAGLIST,
    @KAYNAKLAR = @KAYNAKLAR,
    @OPERASYON = @OPERASYON,
    @SONTARIH = @SONTARIH"

            komut.Parameters.Add("@STKKOD", SqlDbType.NVarChar, 50).Value = stkkod
            ' A Nothing filter is sent as an empty string rather than NULL.
            komut.Parameters.Add("@TIPLER", SqlDbType.NVarChar, -1).Value = If(MdlSartFisTipi, "")
            komut.Parameters.Add("@GCFLAGLIST", SqlDbType.NVarChar, -1).Value = If(MdlSartGcFlag, "")
            komut.Parameters.Add("@KAYNAKLAR", SqlDbType.NVarChar, -1).Value = If(MdlSartKaynak, "")
            komut.Parameters.Add("@OPERASYON", SqlDbType.NVarChar, 100).Value = If(MdlSartOperasyonKisaKod, "")
            ' Without a cutoff date, the current moment is used.
            komut.Parameters.Add("@SONTARIH", SqlDbType.DateTime).Value = MdlSonTarih.GetValueOrDefault(Date.Now)

            Dim MdlDt As New DataTable

            Using SA1 As New SqlClient.SqlDataAdapter(komut)
                SA1.Fill(MdlDt)
            End Using

            Return MdlDt
        Catch ex As Exception
            ' Rethrows so that the error reaches the Catch in MaliyetHesaplaGerceklesen with the
            ' stock code attached.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns at most one order line: the one with the highest SIPHARREFNO for this tracking
    ''' number and stock code, limited to incoming, closed lines.
    ''' </summary>
    Private Function MaliyetGetirSiparis(ByVal komut As SqlClient.SqlCommand, ByVal stkkod As String, ByVal OprTakipNo As String) As DataTable
        Try


            komut.Parameters.Clear()

            komut.CommandText = "SELECT TOP 1 * FROM " & ObredexCommon.Islemler.SirketName & "..SIPHAR WHERE SIPHARTAKIPNO=@TAKIPNO
            AND SIPHARSTKKOD=@STKKOD AND SIPHARGCFLAG=@GCFLAG AND SIPHARAKFLAG=@AKFLAG ORDER BY SIPHARREFNO DESC"

            komut.Parameters.Add("@TAKIPNO", SqlDbType.VarChar).Value = OprTakipNo
            komut.Parameters.Add("@STKKOD", SqlDbType.VarChar).Value = stkkod

            ' The flag filters come from the enums, while the listing query uses the literal
            ' values 1.
            komut.Parameters.Add("@GCFLAG", SqlDbType.Int).Value = ObredexCommon.Obredex.Enums.Eta.Gcflag.Giren
            komut.Parameters.Add("@AKFLAG", SqlDbType.Int).Value = ObredexCommon.Obredex.Enums.Eta.AkFlag.Kapali

            Dim MdlDt As New DataTable

            Dim SA1 As New SqlClient.SqlDataAdapter(komut)

            SA1.Fill(MdlDt)

            Return MdlDt
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
