Imports ObredexCommon.Obredex.Editors
Imports QualeRio

''' <summary>The production-order cost screen, opened as Sub Main opens it with "uretim", on the sample data.</summary>
Public Class UretimEmriMaliyetTests
    ''' <summary>
    ''' The "uretim" argument makes Program.Ekran return the production-order screen instead of the
    ''' stock screen.
    ''' </summary>
    Private Shared Function Ac() As FrmMaliyetHesapUretimEmri
        Return Ui.Ac(Of FrmMaliyetHesapUretimEmri)("uretim")
    End Function

    ''' <summary>Lists the order; any message the listing shows fails the test.</summary>
    Private Shared Sub Listele(f As FrmMaliyetHesapUretimEmri, emrId As String)
        ' Mesajsiz starts the listing without waiting and closes any message the listing shows. It
        ' then fails the test with their texts, so an unexpected warning cannot hang the test.
        Ui.Mesajsiz(Sub()
                        f.txtUrtEmrId.Text = emrId
                        f.btnListe.PerformClick()
                    End Sub)
    End Sub

    ''' <summary>Day k of the sample data: 1 January + k days, never later than today.</summary>
    Private Shared Function Gun(k As Integer) As String
        Dim t = New Date(Date.Today.Year, 1, 1).AddDays(k)
        ' Days past today are clamped to today. For example, Gun(46) is 16 February once that date
        ' has passed, and today before then.
        Return If(t > Date.Today, Date.Today, t).ToString("yyyy-MM-dd")
    End Function

    Private Shared Sub Ekle(f As FrmMaliyetHesapUretimEmri, kod As String)
        ' The picked operation is added to the excluded-operations grid by the add button.
        f.txtOperasyonSec.EditValue = kod
        f.btnIstasyonEkle.PerformClick()
    End Sub

    <Fact>
    Public Sub Acilis_operasyonlari_yukler_kur_tarihi_bugun()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        Dim dt = DirectCast(f.txtOperasyonSec.Properties.DataSource, DataTable)
                        ' The picker's table is sorted before comparing, so its row order does not
                        ' matter.
                        Assert.Equal({"R01", "R02", "R03", "R04", "R05"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r!URTROTAKOD.ToString).OrderBy(Function(k) k))
                        f.txtOperasyonSec.EditValue = "R05"
                        ' Setting the key shows the operation's description as the editor text.
                        Assert.Equal("KUTU BASKISI", f.txtOperasyonSec.Text)
                        Assert.Equal(Date.Today, f.txtDovTarihi.EditValue)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Haric_operasyon_eklenir_bos_ve_tekrar_secim_uyarir_satir_dugmesiyle_silinir()
        Dim f = Ac()
        ' Adding goes through Ui.Diyalog because a rejected pick shows a modal warning.
        Dim uyari = Sub(secim As String, mesaj As String)
                        Ui.Diyalog(Of MesajForm)(Sub() Ekle(f, secim),
                                                 Sub(d)
                                                     Assert.Equal(mesaj, d.lblMesaj.Text)
                                                     d.btnTamam.PerformClick()
                                                 End Sub)
                    End Sub
        uyari(Nothing, "Lütfen İstasyon Seçimi Yapınız ...")
        Ui.Calistir(Sub()
                        Ekle(f, "R04")
                        ' A successful add clears the picker, ready for the next choice.
                        Assert.Null(f.txtOperasyonSec.EditValue)
                        Ekle(f, "R01")
                    End Sub)
        uyari("R04", "İstasyon Daha Önce Seçilmiş ...")
        Ui.Calistir(Sub()
                        Dim v = f.GridViewIstasyonlar
                        ' Rows appear in the order they were added.
                        Assert.Equal({"R04|KUTULAMA", "R01|HAMUR KARIŞTIRMA"}, Ui.Satirlar(v, "URTROTAKOD", "URTROTAACIKLAMA"))
                        ' The delete button in row 1 removes R01 and keeps R04.
                        Ui.SatirDugmesi(v, 1, f.secOperasyonSil)
                        Assert.Equal({"R04"}, Ui.Satirlar(v, "URTROTAKOD"))
                        f.Dispose()
                    End Sub)
    End Sub

    ''' <summary>
    ''' Order 1001 and 1002 linked below it (not 1003, nor type-3 movements): operations at station rate ×
    ''' minutes, rated on their closing date; the subcontract BASKI at its order line (2 × 100); the open
    ''' purchase line S-001 (155 × 10); warehouse use at the last purchase up to the order date; the
    ''' purchase and warehouse branches' '' time reads 0.
    ''' </summary>
    <Fact>
    Public Sub Liste_emri_ve_bagli_emri_gerceklesen_maliyetle_verir()
        Dim f = Ac()
        Listele(f, "1001")
        Ui.Calistir(Sub()
                        Dim v = f.GridViewDetay
                        Dim beklenen = {
                            "1001|AM-002|DEPODAN TÜKETİLDİ|DEPODAN TÜKETİLDİ|100|0|350|0|0|350|3.5|0|" & Gun(2),
                            "1001|MM-001|BASKI||100|0|200|0|0|200|2|0|" & Gun(42),
                            "1001|MM-001|PAKETLEME|M04|100|45|0|54|13.5|67.5|0.675|45|" & Gun(46),
                            "1001|MM-001|PISIRME|M03|100|195|0|585|487.5|1072.5|10.725|195|" & Gun(46),
                            "1002|AM-001|DINLENDIRME|M02|50|120|0|60|30|90|1.8|120|" & Gun(44),
                            "1002|AM-001|KARISTIRMA|M01|50|90|0|180|90|270|5.4|90|" & Gun(44),
                            "1002|HM-001|DEPODAN TÜKETİLDİ|DEPODAN TÜKETİLDİ|30|0|375|0|0|375|12.5|0|" & Gun(9),
                            "1002|HM-002|DEPODAN TÜKETİLDİ|DEPODAN TÜKETİLDİ|10|0|220|0|0|220|22|0|" & Gun(30),
                            "1002|HM-003|SATINALMA|SATINALMA|10|0|1550|0|0|1550|155|0|" & Gun(40)}
                        Dim satirlar = Ui.Satirlar(v, "URTEMRID", "URTISHARSTKKOD", "URTISHAROPERASYON", "URTISHARISTASYON", "MIKTAR", "URTISHARSURE",
                                                   "SATINALMAMALIYET", "ISCILIKMALIYET", "GENELMALIYET", "MALIYET", "BIRIMMALIYET", "TOPLAMSURE", "KURTARIHI")
                        ' Both lists are sorted ordinally, so the grid's row order does not
                        ' matter. General cost is minutes × the station's general rate: 45 × 0.3 =
                        ' 13.5 for M04. The total is the sum of purchase, labour and general (54 +
                        ' 13.5 = 67.5), and the unit cost is that total / quantity (1072.5 / 100 =
                        ' 10.725).
                        Assert.Equal(beklenen, satirlar.OrderBy(Function(s) s, StringComparer.Ordinal))
                        Dim satinalma = Array.FindIndex(satirlar, Function(s) s.Contains("|SATINALMA|"))
                        ' With EUROKUR 48 and USDKUR 40, the purchase line's costs convert as
                        ' follows: 1550 / 48 = 32.291667, 1550 / 40 = 38.75, and the unit cost 155
                        ' / 48 = 3.229167.
                        Assert.Equal("48|40|32.291667|38.75|3.229167|38.75",
                                     Ui.Satirlar(v, "EUROKUR", "USDKUR", "MALIYETEURO", "MALIYETUSD", "BIRIMMALIYETEURO", "SATINALMAMALIYETUSD")(satinalma))
                        Assert.Same(f.tabRapor, f.XtraTabControl1.SelectedTabPage)
                        Dim alanlar = f.PivotGridControl1.Fields.Cast(Of DevExpress.XtraPivotGrid.PivotGridField).ToList()
                        Assert.Same(f.GridControl1.DataSource, f.PivotGridControl1.DataSource)
                        ' The pivot grid shares the grid's data source and has one field per
                        ' visible column, named "fld_" plus the field name, in column order.
                        Assert.Equal(v.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn).Where(Function(c) c.Visible).Select(Function(c) "fld_" & c.FieldName),
                                     alanlar.Select(Function(p) p.Name))
                        Assert.Contains("fld_URTEMRID", alanlar.Select(Function(p) p.Name))
                        ' Each pivot field starts in the filter area.
                        Assert.All(alanlar, Sub(p) Assert.Equal(DevExpress.XtraPivotGrid.PivotArea.FilterArea, p.Area))
                    End Sub)
        ' A station rate left NULL counts as 0.
        Ui.Veri("UPDATE QRSIRKET..TMAKINE SET MAKGENELURTMALIYET=NULL WHERE MAKKOD='M04'")
        Try
            Listele(f, "1001")
            ' With the rate NULL, the M04 line keeps its labour of 54 and gets 0 general cost, so
            ' the total is 54.
            Assert.Contains("1001|MM-001|PAKETLEME|M04|100|45|0|54|0|54", Ui.Calistir(Function() Ui.Satirlar(f.GridViewDetay, "URTEMRID", "URTISHARSTKKOD", "URTISHAROPERASYON", "URTISHARISTASYON",
                                                                                                           "MIKTAR", "URTISHARSURE", "SATINALMAMALIYET", "ISCILIKMALIYET", "GENELMALIYET", "MALIYET")))
        Finally
            ' M04's general rate is put back to 0.3, the value that gives the 13.5 expected above.
            Ui.Veri("UPDATE QRSIRKET..TMAKINE SET MAKGENELURTMALIYET=0.3 WHERE MAKKOD='M04'")
            Ui.Calistir(Sub() f.Dispose())
        End Try
    End Sub

    <Fact>
    Public Sub Liste_haric_operasyonlari_cikarir()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        Ekle(f, "R04")
                        ' Excluding R04 and R01 removes the PAKETLEME and KARISTIRMA lines, so 7
                        ' of the 9 lines remain.
                        Ekle(f, "R01")
                    End Sub)
        Listele(f, "1001")
        Ui.Calistir(Sub()
                        Dim operasyonlar = Ui.Satirlar(f.GridViewDetay, "URTISHAROPERASYON")
                        Assert.Equal(7, operasyonlar.Length)
                        Assert.DoesNotContain("PAKETLEME", operasyonlar)
                        Assert.DoesNotContain("KARISTIRMA", operasyonlar)
                        Assert.Contains("DINLENDIRME", operasyonlar)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Liste_gecersiz_emir_idsinde_uyarir()
        Dim f = Ac()
        ' An empty, non-numeric, zero, negative or fractional ID each gets the same warning.
        For Each id In {"", "abc", "0", "-5", "1.5"}
            Ui.Diyalog(Of MesajForm)(Sub()
                                         f.txtUrtEmrId.Text = id
                                         f.btnListe.PerformClick()
                                     End Sub,
                                     Sub(d)
                                         Assert.Equal("Lütfen geçerli bir üretim emri Id giriniz ...", d.lblMesaj.Text)
                                         d.btnTamam.PerformClick()
                                     End Sub)
        Next
        Ui.Calistir(Sub()
                        Assert.Equal(0, f.GridViewDetay.DataRowCount)
                        ' A rejected ID lists nothing and leaves the criteria tab selected.
                        Assert.Same(f.tabKriterler, f.XtraTabControl1.SelectedTabPage)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Temizle_bosaltir_kapat_bekleyen_ekranda_onay_ister()
        Dim f = Ac()
        Listele(f, "1001")
        Ui.Calistir(Sub()
                        ' Temizle clears the grid and the tab, and also resets Bekle. Bekle is set
                        ' again afterwards so the close prompt below appears.
                        f.Bekle = True
                        f.btnTemizle.PerformClick()
                        Assert.Equal(0, f.GridViewDetay.DataRowCount)
                        Assert.Same(f.tabKriterler, f.XtraTabControl1.SelectedTabPage)
                        Assert.False(f.btnDisaVer.Enabled)
                        Assert.False(f.Bekle)
                        f.Bekle = True
                    End Sub)
        For Each cevap In {DialogResult.Cancel, DialogResult.OK}
            Ui.Diyalog(Of MesajForm)(Sub() f.btnKapat.PerformClick(),
                                     Sub(d) If cevap = DialogResult.OK Then d.btnTamam.PerformClick() Else d.btnIptal.PerformClick())
            ' Cancel leaves the form open; OK closes and disposes it.
            Assert.Equal(cevap = DialogResult.OK, Ui.Calistir(Function() f.IsDisposed))
        Next
    End Sub
End Class
