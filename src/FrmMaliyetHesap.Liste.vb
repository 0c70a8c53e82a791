' Builds a stock cost report for one depot from the criteria the user sets on the form. Clicking
' the list button runs Maliyet, which turns the checked lists, date range and stock code boxes
' into a SQL query. That query returns each stock's positive depot balance and its latest movement
' date. Maliyet then fills cost columns row by row through ManageUretim and binds the table to the
' grid, after which the click handler rebuilds the column totals. Editing any criterion sets the
' shared Bekle flag, which makes closing the form ask for confirmation, and export and print
' buttons follow the active tab and grid row count.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports ObredexCommon
Imports ObredexCommon.Obredex
Imports ObredexCommon.Obredex.Data.TTech.Tables
Imports ObredexComponents
Imports ObredexForms

Partial Public Class FrmMaliyetHesap
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Maliyet catches its own exceptions, so the wait form is always closed before the totals are
    ''' rebuilt.
    ''' </summary>
    Public Sub btnListe_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnListe.ItemClick
        Try
            ObredexComponents.ObredexWaitForm1.Goster()
            Maliyet()
            ObredexComponents.ObredexWaitForm1.Kapat()
            ' Summaries are cleared first so that repeated clicks replace the sum items instead of
            ' stacking duplicates on each column.
            colMALIYETEURO.Summary.Clear()
            colMALIYETUSD.Summary.Clear()
            colMALIYET.Summary.Clear()
            colDEPOMALIYET.Summary.Clear()
            colDEPOMALIYETEURO.Summary.Clear()
            colDEPOMALIYETUSD.Summary.Clear()

            ' Currency totals show five decimals and the local-currency totals on MALIYET and
            ' DEPOMALIYET show two, all as plain sums over the bound rows.
            colMALIYETEURO.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
            New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "MALIYETEURO", "Toplam={0:n5}")})

            colDEPOMALIYETEURO.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
            New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "DEPOMALIYETEURO", "Toplam={0:n5}")})

            colMALIYETUSD.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
            New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "MALIYETUSD", "Toplam={0:n5}")})

            colDEPOMALIYETUSD.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
            New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "DEPOMALIYETUSD", "Toplam={0:n5}")})

            colMALIYET.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
            New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "MALIYET", "Toplam={0:n2}")})

            colDEPOMALIYET.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {
            New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "DEPOMALIYET", "Toplam={0:n2}")})

        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the criteria controls, runs the balance query on the shared Baglan connection and
    ''' binds the resulting table to GridControl1. It then adds six cost columns and a flag column
    ''' and fills them for each row. Any exception is reported through Msg.Hata and leaves the
    ''' previous grid binding in place.
    ''' </summary>
    Public Sub Maliyet()
        Try
            Dim Operasyon As String = txtStkHarOzKod1.Text.Trim

            ' txtStkKodu feeds both the range start and the free-text search value, so
            ' strStkKodBas and strStkKodu always hold the same text.
            Dim strStkKodBas As String = txtStkKodu.Text.Trim
            Dim strStkKodBit As String = txtStkKodu2.Text.Trim
            Dim strStkKodu As String = txtStkKodu.Text.Trim

            Dim DepoKodu As String = txtDepoKodu.Text.Trim

            ' A depot code is required; returning here means the @DepoKodu condition below is
            ' always part of the query.
            If DepoKodu = "" Then
                Msg.Mesaj("Depo Kodu Giriniz...", True)
                txtDepoKodu.Focus()
                Exit Sub
            End If

            Dim strKaynak As String = ""
            Dim strDetayliGirisTuru As String = ""
            Dim strFisTipleri As String = ""
            Dim strCalisanKart As String = ""
            Dim strDepoKodu As String = ""
            Dim strHarTarihilk As String = ""
            Dim strHarTarihson As String = ""
            Dim Zaman As String = ""
            Dim StkKodSart As String = ""
            Dim Durum As Integer = 0

            ' Joins the values of checked items into a comma list. For example, checked values 1
            ' and 3 give "1,3," and then "1,3" once the trailing comma is cut. An empty string
            ' means no IN filter is written for that column.
            For index = 0 To chkModuller.ItemCount - 1
                If chkModuller.GetItemChecked(index) Then
                    strKaynak = strKaynak & chkModuller.Items(index).Value.ToString & ","
                    Durum = Durum + 1
                End If
            Next
            If Durum = 0 Then
                strKaynak = ""
            Else
                If strKaynak.EndsWith(",") Then
                    strKaynak = strKaynak.Substring(0, strKaynak.Length - 1)
                End If
            End If

            Durum = 0
            ' Same joining for the checked movement kinds; the result restricts STKHARGCFLAG, so
            ' leaving only kind 1 checked makes every CIKIS sum zero.
            For index = 0 To CheckedListBoxIslemCinsi.ItemCount - 1
                If CheckedListBoxIslemCinsi.GetItemChecked(index) Then
                    strDetayliGirisTuru = strDetayliGirisTuru & CheckedListBoxIslemCinsi.Items(index).Value.ToString & ","
                    Durum = Durum + 1
                End If
            Next
            If Durum = 0 Then
                strDetayliGirisTuru = ""
            Else
                If strDetayliGirisTuru.EndsWith(",") Then
                    strDetayliGirisTuru = strDetayliGirisTuru.Substring(0, strDetayliGirisTuru.Length - 1)
                End If
            End If

            Durum = 0
            ' Same joining for receipt types, which filter STKHARTIPI and are also passed to the
            ' cost calculation.
            For index = 0 To CheckedListBoxFisTipleri.ItemCount - 1
                If CheckedListBoxFisTipleri.GetItemChecked(index) Then
                    strFisTipleri = strFisTipleri & CheckedListBoxFisTipleri.Items(index).Value.ToString & ","
                    Durum = Durum + 1
                End If
            Next
            If Durum = 0 Then
                strFisTipleri = ""
            Else
                If strFisTipleri.EndsWith(",") Then
                    strFisTipleri = strFisTipleri.Substring(0, strFisTipleri.Length - 1)
                End If
            End If

            If chkCalisanKartlar.Checked And chkCalismayanKartlar.Checked Then
                strCalisanKart = "0,1"
            ElseIf chkCalisanKartlar.Checked = False And chkCalismayanKartlar.Checked Then
                strCalisanKart = "0"
            ElseIf chkCalisanKartlar.Checked And chkCalismayanKartlar.Checked = False Then
                strCalisanKart = "1"
            End If

            ' The returned text is appended verbatim at the end of the main WHERE clause.
            Dim strKayit As String = Kisit.ModulKontrol(Obredex.Enums.Moduller.Muhasebe, 1).ToString

            ' Closing an already open connection before reopening gives the query a freshly opened
            ' Baglan whatever state an earlier call left it in.
            If Baglan.State = ConnectionState.Open Then Baglan.Close()
            Baglan.Open()

            Dim cmd As New SqlCommand
            cmd.Connection = Baglan

            ' The date filter applies only when both dates are set; it is formatted yyyy-MM-dd and
            ' limits only the balance sums, not the latest-date lookup.
            If Not String.IsNullOrEmpty(txtIlkTar.EditValue) AndAlso Not String.IsNullOrEmpty(txtSonTar.EditValue) Then
                strHarTarihilk = CDate(txtIlkTar.EditValue).ToString("yyyy-MM-dd")
                strHarTarihson = CDate(txtSonTar.EditValue).ToString("yyyy-MM-dd")

                Zaman = " AND T1.STKHARTAR >= '" & strHarTarihilk & "' AND T1.STKHARTAR <= '" & strHarTarihson & "'"
            End If

            ' Both code boxes filled gives an inclusive code range; only the first box filled
            ' gives a substring search over code and both names. For example, "A100" alone matches
            ' any card whose code or descriptions contain A100.
            If Not strStkKodBas = "" And Not strStkKodBit = "" Then
                StkKodSart = " AND T1.STKKOD BETWEEN @StkKodBas AND @StkKodBit"
            ElseIf Not strStkKodu = "" Then
                StkKodSart = " AND (T1.STKKOD + ' ' + T1.STKCINSI + ' ' + T1.STKCINSI2 LIKE '%' + @StkKodu + '%')"
            End If

            Dim depCik As String = ""
            If Not String.IsNullOrEmpty(strDepoKodu) Then
                depCik = " AND T1.STKHARANADEPO = '" & strDepoKodu & "'"
            End If

            ' SONHARTARIH takes the latest movement date per stock and depot over all movements.
            ' STOK_BAKIYE sums quantities with flag 1 as GIRIS and flag 2 as CIKIS per stock and
            ' depot. The main query keeps only rows where GIRIS minus CIKIS is above zero, so 10
            ' in and 4 out gives DEPSTKBAKIYE 6, while 5 and 5 drops the row.
            cmd.CommandText = "
WITH SONHARTARIH AS (
    SELECT 
        STKHARSTKKOD SONHARSTKKOD,
        STKHARANADEPO SONHARDEPKOD,
        MAX(STKHARTAR) SONHARTAR
    FROM " & Islemler.SirketName & "..STKHAR
    GROUP BY STKHARSTKKOD, STKHARANADEPO
),
STOK_BAKIYE AS (
    SELECT 
        STKHARANADEPO,
        STKHARSTKKOD,
        ISNULL(SUM(CASE WHEN T1.STKHARGCFLAG = 1 THEN T1.STKHARMIKTAR ELSE 0 END), 0) AS GIRIS,
        ISNULL(SUM(CASE WHEN T1.STKHARGCFLAG = 2 THEN T1.STKHARMIKTAR ELSE 0 END), 0) AS CIKIS
    FROM " & Islemler.SirketName & "..STKHAR T1 WITH (NOLOCK)
    WHERE STKHAROZELFIS = 0
    " & If(strDetayliGirisTuru = "", "", " AND STKHARGCFLAG IN(" & strDetayliGirisTuru & ")") & "
    " & If(strFisTipleri = "", "", " AND STKHARTIPI IN(" & strFisTipleri & ")") & "
    " & If(strKaynak = "", "", " AND STKHARKAYNAK IN(" & strKaynak & ")") & "
    " & strDepoKodu & "
    " & Zaman & "
    GROUP BY STKHARSTKKOD, STKHARANADEPO)
SELECT 
    0 AS CHECKED,
    T1.STKKOD,
    T1.STKCINSI,
    T1.STKOZKOD1,
    T1.STKOZKOD2,
    T1.STKOZKOD3,
    T1.STKOZKOD4,
    T1.STKOZKOD5,
    ISNULL((T2.GIRIS - T2.CIKIS),0) AS DEPSTKBAKIYE,
    T1.STKACIK1,
    T1.STKACIK2,
    T1.STKACIK3,
    T1.STKACIK4,
    T1.STKACIK5,
    T1.STKKRITIKSEVIYE,
    T1.STKOPTIMALSEVIYE,
    T1.STKREYKODU,
    T1.STKRAFKODU,
    ISNULL(T2.STKHARANADEPO,0) AS STKHARANADEPO,
    T1.STKBIRIM,
    ISNULL(T3.SONHARTAR, 0) AS SONHARTAR,
    ISNULL((SELECT TOP 1 DEPADI FROM DEPO WHERE DEPKOD = STKHARANADEPO),'') AS DEPADI
FROM " & Islemler.SirketName & "..STKKART T1 WITH (NOLOCK)
LEFT JOIN STOK_BAKIYE T2 ON (T1.STKKOD = T2.STKHARSTKKOD)
LEFT JOIN SONHARTARIH T3 ON (T1.STKKOD = T3.SONHARSTKKOD AND T2.STKHARANADEPO = T3.SONHARDEPKOD)
WHERE 1=1 " & " AND ISNULL((T2.GIRIS - T2.CIKIS),0)>0 " & "
" & StkKodSart & "
" & If(String.IsNullOrEmpty(DepoKodu), "", " AND T2.STKHARANADEPO = @DepoKodu") & "
" & strKayit & "
ORDER BY T1.STKKOD"

            ' All four parameters are added unconditionally so whichever stock-code condition was
            ' chosen finds its value.
            cmd.Parameters.AddWithValue("@StkKodBas", strStkKodBas)
            cmd.Parameters.AddWithValue("@StkKodBit", strStkKodBit)
            cmd.Parameters.AddWithValue("@StkKodu", strStkKodu)
            cmd.Parameters.AddWithValue("@DepoKodu", DepoKodu)

            Dim da As New SqlDataAdapter(cmd)
            Dim ds As New DataTable

            da.Fill(ds)
            ' cmd is handed to ManageUretim below, so clearing here leaves its parameter
            ' collection empty for those calls.
            cmd.Parameters.Clear()

            ' Binding happens before the cost columns are added and filled. The loop below reads
            ' and writes the table rows, whatever the view's sorting or filter.
            GridControl1.DataSource = ds

            ' These columns are not returned by the query and are filled only by the loop below.
            ds.Columns.Add("DEPOMALIYET", GetType(Decimal))
            ds.Columns.Add("DEPOMALIYETEURO", GetType(Decimal))
            ds.Columns.Add("DEPOMALIYETUSD", GetType(Decimal))

            ds.Columns.Add("MALIYET", GetType(Decimal))
            ds.Columns.Add("MALIYETEURO", GetType(Decimal))
            ds.Columns.Add("MALIYETUSD", GetType(Decimal))


            ' Holds the MaliyetsizSaha value returned for each row.
            ds.Columns.Add("MALIYETSIZSATIR", GetType(Boolean))
            If ds.Rows.Count = 0 Then
            Else
                ' Table row i is both read and written, so a sorted or filtered view does not move
                ' the costs onto other items.
                For i As Integer = 0 To ds.Rows.Count - 1
                    ' A new ManageUretim is built for every row, all sharing the same command and
                    ' connection.
                    Dim manageUretim As New Obredex.Data.TTech.Manage.ManageUretim(cmd, Islemler.MasterName, Islemler.KulKod, Islemler.SirketName)
                    Dim StkKodu As String = ds.Rows(i)("STKKOD").ToString
                    Dim StokBakiyesi As Decimal = CDec(ds.Rows(i)("DEPSTKBAKIYE"))

                    ' Only the stock code, the row's depot balance and the receipt-type, source
                    ' and operation filters vary between calls; the other arguments are fixed.
                    Dim StokMaliyet As Obredex.Data.TTech.Manage.ManageUretim.MaliyetToplam = manageUretim.MaliyetHesaplaTeorik(True, StkKodu, StokBakiyesi, cmd, 1, strFisTipleri, strKaynak, Operasyon, 0)

                    ' DEPO columns hold the unit cost times the depot balance. For example, a unit
                    ' cost of 2.5 and a balance of 6 give DEPOMALIYET 15, while MALIYET stays 2.5.
                    ds.Rows(i)("DEPOMALIYET") = StokMaliyet.ToplamMaliyet * StokBakiyesi
                    ds.Rows(i)("MALIYET") = StokMaliyet.ToplamMaliyet
                    ds.Rows(i)("DEPOMALIYETEURO") = StokMaliyet.ToplamMaliyetEuro * StokBakiyesi
                    ds.Rows(i)("MALIYETEURO") = StokMaliyet.ToplamMaliyetEuro
                    ds.Rows(i)("DEPOMALIYETUSD") = StokMaliyet.ToplamMaliyetUsd * StokBakiyesi
                    ds.Rows(i)("MALIYETUSD") = StokMaliyet.ToplamMaliyetUsd
                    ds.Rows(i)("MALIYETSIZSATIR") = StokMaliyet.MaliyetsizSaha
                Next
            End If
            ' Switches to the report tab so the new result is shown at once.
            XtraTabControl1.SelectedTabPage = tabRapor
            XtraTabControl2.SelectedTabPage = tabDetay
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub btnDisaVer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDisaVer.ItemClick
        Try
            ' Exports through GridViewMaliyetDetay, so the export follows that view's current rows
            ' and layout.
            Dim frm As New FrmExport(GridViewMaliyetDetay, "Stok Maliyet")
            frm.ShowDialog()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moving to the criteria tab disables export and print. Any other tab enables them only when
    ''' the detail view has rows, and otherwise leaves them as they were.
    ''' </summary>
    Private Sub XtraTabControl1_SelectedPageChanging(sender As Object, e As DevExpress.XtraTab.TabPageChangingEventArgs) Handles XtraTabControl1.SelectedPageChanging
        Try
            Select Case e.Page.Name
                Case tabKriterler.Name
                    btnDisaVer.Enabled = False
                    btnYazdir.Enabled = False
                Case Else
                    If GridViewMaliyetDetay.RowCount > 0 Then
                        btnDisaVer.Enabled = True
                        btnYazdir.Enabled = True
                    End If
            End Select
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bekle is set by the criteria change handlers. When it is true, only an OK answer lets the
    ''' form close; otherwise closing goes ahead without a prompt.
    ''' </summary>
    Private Sub FrmMaliyetHesap_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Bekle Then
                If Msg.Sor(Msg.AskClose, True) = DialogResult.OK Then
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

    ''' <summary>
    ''' Marks the criteria as changed. Emptying a stock code box also empties its name box, and the
    ''' sender's name is read late-bound to tell the two boxes apart.
    ''' </summary>
    Private Sub txtOzelKod15_TextChanged(sender As Object, e As EventArgs) Handles _
    txtSonTar.TextChanged, txtIlkTar.TextChanged,
    txtOzelKod21.TextChanged, txtOzelKod22.TextChanged, txtOzelKod23.TextChanged, txtOzelKod24.TextChanged,
    txtOzelKod25.TextChanged, txtOzelKod11.TextChanged, txtOzelKod12.TextChanged, txtOzelKod13.TextChanged,
    txtOzelKod14.TextChanged, txtOzelKod15.TextChanged,
     txtStkKodu.TextChanged, txtStkKodu2.TextChanged, txtStkAdi2.TextChanged, txtEkleyen.TextChanged,
    txtGuncelleyen.TextChanged
        Try
            Bekle = True
            If sender.name = "txtStkKodu2" Then
                If txtStkKodu2.Text = "" Then
                    txtStkAdi2.Text = ""
                End If
            ElseIf sender.name = "txtStkKodu" Then
                If txtStkKodu.Text = "" Then
                    txtStkAdi.Text = ""
                End If
            End If

        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any change in the three checked lists counts as an edited criterion for the close prompt.
    ''' </summary>
    Private Sub CheckedListBoxFisTipleri_CheckMemberChanged(sender As Object, e As EventArgs) Handles _
   CheckedListBoxFisTipleri.CheckMemberChanged, CheckedListBoxIslemCinsi.CheckMemberChanged, chkModuller.CheckMemberChanged
        Try

            Bekle = True

        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checkbox changes likewise set Bekle.
    ''' </summary>
    Private Sub chkBakiyesizler_CheckedChanged(sender As Object, e As EventArgs) Handles chkAlacakBakiyesi.CheckedChanged, chkBorcBakiyesi.CheckedChanged, chkCalisanKartlar.CheckedChanged, chkCalismayanKartlar.CheckedChanged
        Try
            Bekle = True
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both buttons, and the item's Tag decides whether every receipt type is
    ''' checked or unchecked.
    ''' </summary>
    Private Sub btnFisTipiTumIsaretle_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFisTipiTumKaldir.ItemClick, btnFisTipiTumIsaretle.ItemClick
        Try
            If e.Item.Tag = "FisTipiIsaretle" Then
                For i As Integer = 0 To CheckedListBoxFisTipleri.Items.Count - 1
                    CheckedListBoxFisTipleri.SetItemChecked(i, True)
                Next
            ElseIf e.Item.Tag = "FisTipiKaldir" Then
                For i As Integer = 0 To CheckedListBoxFisTipleri.Items.Count - 1
                    CheckedListBoxFisTipleri.SetItemChecked(i, False)
                Next
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same Tag-driven check-all or uncheck-all for the movement kind list.
    ''' </summary>
    Private Sub btnIslemTipiTumIsaretle_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnIslemTipiTumKaldir.ItemClick, btnIslemTipiTumIsaretle.ItemClick
        Try
            If e.Item.Tag = "IslemCinsiIsaretle" Then
                For i As Integer = 0 To CheckedListBoxIslemCinsi.Items.Count - 1
                    CheckedListBoxIslemCinsi.SetItemChecked(i, True)
                Next
            ElseIf e.Item.Tag = "IslemCinsiKaldir" Then
                For i As Integer = 0 To CheckedListBoxIslemCinsi.Items.Count - 1
                    CheckedListBoxIslemCinsi.SetItemChecked(i, False)
                Next
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same Tag-driven check-all or uncheck-all for the source list.
    ''' </summary>
    Private Sub btnModulTumIsaretle_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnModulTumKaldir.ItemClick, btnModulTumIsaretle.ItemClick
        Try
            If e.Item.Tag = "ModulIsaretle" Then
                For i As Integer = 0 To chkModuller.Items.Count - 1
                    chkModuller.SetItemChecked(i, True)
                Next
            ElseIf e.Item.Tag = "ModulKaldir" Then
                For i As Integer = 0 To chkModuller.Items.Count - 1
                    chkModuller.SetItemChecked(i, False)
                Next
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, so unsaved criteria still trigger the confirmation there.
    ''' </summary>
    Private Sub btnKapat_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnKapat.ItemClick
        Try
            Close()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    Private Sub btnYazdir_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnYazdir.ItemClick
        Try
            ' Printing is refused when the detail view has no data rows.
            If GridViewMaliyetDetay.DataRowCount <= 0 Then
                Msg.Mesaj("Yazdırılacak Veri Bulunamadı ...", True)
                Exit Sub
            End If
            ' Opens the stock cost design list with the current stock code as its only text
            ' argument.
            Dim liste As New FrmListDizaynTip(Obredex.Enums.Design.Moduller.Stok_Maliyet, txtStkKodu.Text.Trim, "", "")
            liste.ShowDialog()
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows an empty cell for null values and for dates in year 1900 on the three date fields, and
    ''' otherwise displays the value unchanged. Errors here are swallowed so display formatting
    ''' never raises a message.
    ''' </summary>
    Private Sub GridView1_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs)
        Try
            If e.Column.FieldName = "STKHARTAR" Then
                e.DisplayText = If(IsDBNull(e.Value) Or e.Value Is Nothing, "", If(CDate(e.Value).Year = 1900, "", e.Value))
            ElseIf e.Column.FieldName = "SIRLOGILKTAR" Then
                e.DisplayText = If(IsDBNull(e.Value) Or e.Value Is Nothing, "", If(CDate(e.Value).Year = 1900, "", e.Value))
            ElseIf e.Column.FieldName = "SIRLOGSONTAR" Then
                e.DisplayText = If(IsDBNull(e.Value) Or e.Value Is Nothing, "", If(CDate(e.Value).Year = 1900, "", e.Value))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Both user boxes share this picker, and the first selected user's KulKod is written into
    ''' whichever button edit raised the event.
    ''' </summary>
    Private Sub txtEkleyen_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtEkleyen.ButtonClick, txtGuncelleyen.ButtonClick
        Try
            Dim frm As New FrmListKulKart
            If frm.ShowDialog = DialogResult.OK Then
                TryCast(sender, DevExpress.XtraEditors.ButtonEdit).Text = frm.Result(0).KulKod
            End If
        Catch ex As Exception
            Msg.Hata(ex)
        End Try
    End Sub

End Class
