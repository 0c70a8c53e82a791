Imports ObredexCommon
Imports ObredexCommon.Obredex.Editors
Imports QualeRio

''' <summary>The recipe cost screen, opened as Sub Main opens it with "recete", on the sample data.</summary>
Public Class ReceteMaliyetTests
    ''' <summary>
    ''' Each test opens its own form through this helper and ends with that form closed or disposed,
    ''' so no form or grid state carries over from one test to the next.
    ''' </summary>
    Private Shared Function Ac() As FrmMaliyetHesapRecete
        Return Ui.Ac(Of FrmMaliyetHesapRecete)("recete")
    End Function

    ''' <summary>Lists the recipe; any message the listing shows fails the test.</summary>
    Private Shared Sub Listele(f As FrmMaliyetHesapRecete, recKod As String)
        Ui.Mesajsiz(Sub()
                        f.txtRecKod.Text = recKod
                        f.btnListe.PerformClick()
                    End Sub)
    End Sub

    ''' <summary>
    ''' Hiding a column and resizing another, then closing and reopening the form, checks that the
    ''' grid layout is saved and then restored on the next opening.
    ''' </summary>
    <Fact>
    Public Sub Acilis_istasyonlari_yukler_yerlesimi_geri_getirir()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        Dim dt = DirectCast(f.txtIstasyonSec.Properties.DataSource, DataTable)
                        ' The station editor's source is sorted before comparing, because only the
                        ' set of codes M01–M04 is checked and not their row order.
                        Assert.Equal({"M01", "M02", "M03", "M04"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r!MAKKOD.ToString).OrderBy(Function(k) k))
                        f.txtIstasyonSec.EditValue = "M03"
                        ' Setting the code M03 as the value makes the editor's text show that
                        ' station's name, FIRIN.
                        Assert.Equal("FIRIN", f.txtIstasyonSec.Text)
                        f.colMIKTAR.Visible = False
                        f.colMALIYET.Width = 131
                        f.Close()
                    End Sub)
        Try
            f = Ac()
            Ui.Calistir(Sub()
                            Assert.False(f.colMIKTAR.Visible)
                            Assert.Equal(131, f.colMALIYET.Width)
                            f.Dispose()
                        End Sub)
        Finally
            ' The saved layout files under the user's layout folder are deleted even when an
            ' assertion fails, so every later test opens the form with the default column layout.
            For Each dosya In IO.Directory.GetFiles(IO.Path.Combine(Islemler.LayoutPath, Islemler.KulKod), "FrmMaliyetHesapRecete.*")
                IO.File.Delete(dosya)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Haric_istasyon_eklenir_bos_ve_tekrar_secim_uyarir_satir_dugmesiyle_silinir()
        Dim f = Ac()
        ' Helper for the two warning cases: it selects a station, clicks add, expects a message
        ' with exactly the given text and dismisses it with Tamam.
        Dim uyari = Sub(secim As String, mesaj As String)
                        Ui.Diyalog(Of MesajForm)(Sub()
                                                     f.txtIstasyonSec.EditValue = secim
                                                     f.btnIstasyonEkle.PerformClick()
                                                 End Sub,
                                                 Sub(d)
                                                     Assert.Equal(mesaj, d.lblMesaj.Text)
                                                     d.btnTamam.PerformClick()
                                                 End Sub)
                    End Sub
        ' With no station selected, clicking add warns and adds nothing.
        uyari(Nothing, "Lütfen İstasyon Seçimi Yapınız ...")
        Ui.Calistir(Sub()
                        For Each kod In {"M03", "M01"}
                            f.txtIstasyonSec.EditValue = kod
                            f.btnIstasyonEkle.PerformClick()
                            ' A successful add clears the editor, so the next selection starts
                            ' from Nothing.
                            Assert.Null(f.txtIstasyonSec.EditValue)
                        Next
                    End Sub)
        ' Adding M03 a second time warns, and the check below shows the grid still has only two
        ' rows.
        uyari("M03", "İstasyon Daha Önce Seçilmiş ...")
        Ui.Calistir(Sub()
                        Dim v = f.GridViewIstasyonlar
                        ' Rows keep the order they were added in, M03 before M01, each with its
                        ' station name.
                        Assert.Equal({"M03|FIRIN", "M01|KARIŞTIRICI"}, Ui.Satirlar(v, "MAKKOD", "MAKADI"))
                        ' Clicking the row button of row 0 removes only that station, M03, and
                        ' leaves M01.
                        Ui.SatirDugmesi(v, 0, f.secOperasyonSil)
                        Assert.Equal({"M01"}, Ui.Satirlar(v, "MAKKOD"))
                        ' The removed station can be added again.
                        f.txtIstasyonSec.EditValue = "M03"
                        f.btnIstasyonEkle.PerformClick()
                        ' The station added again goes to the end of the list instead of back to
                        ' its old place.
                        Assert.Equal({"M01", "M03"}, Ui.Satirlar(v, "MAKKOD"))
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Recete_secici_kodu_editore_yazar_iptal_birakir()
        Dim f = Ac()
        ' Helper that opens the recipe list through the first button of the recipe code editor and
        ' passes the list form to the given answer.
        Dim sec = Sub(cevap As Action(Of ObredexUretimForms.FrmReceteList))
                      Ui.Diyalog(Of ObredexUretimForms.FrmReceteList)(Sub() f.txtRecKod.PerformClick(f.txtRecKod.Properties.Buttons(0)), cevap)
                  End Sub
        sec(Sub(d)
                ' The list shows both sample recipes in this order, so focusing row 1 picks
                ' REC-KURABIYE.
                Assert.Equal({"REC-HAMUR", "REC-KURABIYE"}, Ui.Satirlar(d.GridView1, "URTRECKOD"))
                d.GridView1.FocusedRowHandle = 1
                d.btnTamam.PerformClick()
            End Sub)
        Assert.Equal("REC-KURABIYE", Ui.Calistir(Function() f.txtRecKod.Text))
        ' Focusing row 0 (REC-HAMUR) and then cancelling must not overwrite the code chosen
        ' before, which the next check confirms.
        sec(Sub(d)
                d.GridView1.FocusedRowHandle = 0
                d.btnIptal.PerformClick()
            End Sub)
        Ui.Calistir(Sub()
                        Assert.Equal("REC-KURABIYE", f.txtRecKod.Text)
                        f.Dispose()
                    End Sub)
    End Sub

    ''' <summary>
    ''' REC-KURABIYE for one box: its AM-001 line (0.5) opens into REC-HAMUR (0.5 × 0.6 flour...), each
    ''' operation is a row (minutes = time × quantity + setup at the SIRANO-th station), purchases are
    ''' priced from the last incoming movement; HM-004 has none, so its cost and rates stay 0.
    ''' </summary>
    <Fact>
    Public Sub Liste_receteyi_acar_satir_basina_maliyet_toplam_ve_ozet_alanlari_verir()
        Dim f = Ac()
        ' The code is given with spaces on both sides; the later listing without spaces returns
        ' the same ten rows and total, so the spaces do not stop the recipe being found.
        Listele(f, " REC-KURABIYE ")
        Ui.Calistir(Sub()
                        Dim v = f.GridViewReceteMaliyetDetay
                        ' In each row MALIYET is purchase plus labour plus overhead, and
                        ' BIRIMMALIYET is MALIYET divided by MIKTAR. For example, KARISTIRMA costs
                        ' 0 + 20 + 10 = 30, and 30 / 0.5 = 60. HM-001 costs 3.75, and 3.75 / 0.3 =
                        ' 12.5.
                        Assert.Equal({
                            "AM-001|0|SATINALMA|0.5|0|0|0|0|0|0|48",
                            "AM-001|1|KARISTIRMA|0.5|0|20|10|30|60|10|48",
                            "AM-001|2|DINLENDIRME|0.5|0|7.5|3.75|11.25|22.5|15|48",
                            "AM-002|0|SATINALMA|1|3.5|0|0|3.5|3.5|0|48",
                            "HM-001|0|SATINALMA|0.3|3.75|0|0|3.75|12.5|0|48",
                            "HM-002|0|SATINALMA|0.1|2.2|0|0|2.2|22|0|48",
                            "HM-003|0|SATINALMA|0.1|15|0|0|15|150|0|48",
                            "HM-004|0|SATINALMA|0.05|0|0|0|0|0|0|0",
                            "MM-001|1|PISIRME|1|0|90|75|165|165|30|48",
                            "MM-001|2|PAKETLEME|1|0|3.6|0.9|4.5|4.5|3|48"},
                            Ui.Satirlar(v, "URTRECSTKKOD", "SIRANO", "URTEMRHAROPERASYON", "MIKTAR", "SATINALMAMALIYET", "ISCILIKMALIYET",
                                        "GENELMALIYET", "MALIYET", "BIRIMMALIYET", "TOPLAMSURE", "EUROKUR"))
                        ' The ninth row (index 8) is MM-001's baking operation. Its 165 divided by
                        ' the euro rate 48 gives 3.4375, and divided by the dollar rate 40 gives
                        ' 4.125. Its labour cost 90 / 48 gives 1.875.
                        Assert.Equal("FIRINDA PİŞİRME|3.4375|4.125|40|3.4375|1.875",
                                     Ui.Satirlar(v, "URTEMRHAROPERASYONADI", "MALIYETEURO", "MALIYETUSD", "USDKUR", "BIRIMMALIYETEURO", "ISCILIKMALIYETEURO")(8))
                        ' The footer total is the sum of the MALIYET column: 0 + 30 + 11.25 + 3.5
                        ' + 3.75 + 2.2 + 15 + 0 + 165 + 4.5 = 235.2. It is formatted with
                        ' String.Format so the expected text follows the current culture.
                        Assert.Equal(String.Format("Toplam={0:n2}", 235.2D), f.colMALIYET.SummaryText)
                        ' The euro total is 235.2 / 48 = 4.9 and the dollar total is 235.2 / 40 =
                        ' 5.88, each shown with five decimals.
                        Assert.Equal(String.Format("Toplam={0:n5}", 4.9D), f.colMALIYETEURO.SummaryText)
                        Assert.Equal(String.Format("Toplam={0:n5}", 5.88D), f.colMALIYETUSD.SummaryText)
                        ' A listing that returns rows switches to the report tab and enables
                        ' export.
                        Assert.Same(f.tabRapor, f.XtraTabControl1.SelectedTabPage)
                        Assert.True(f.btnDisaVer.Enabled)
                        ' The pivot shows the listed table with one filter field per visible grid column, in order.
                        Dim alanlar = f.PivotGridControl1.Fields.Cast(Of DevExpress.XtraPivotGrid.PivotGridField).ToList()
                        Assert.Same(f.GridControl1.DataSource, f.PivotGridControl1.DataSource)
                        ' The pivot gets one field per visible grid column, named with the fld_
                        ' prefix and kept in grid column order, so hidden columns get no field.
                        Assert.Equal(v.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn).Where(Function(c) c.Visible).Select(Function(c) "fld_" & c.FieldName),
                                     alanlar.Select(Function(p) p.Name))
                        Assert.Contains("fld_MALIYET", alanlar.Select(Function(p) p.Name))
                        Assert.All(alanlar, Sub(p) Assert.Equal(DevExpress.XtraPivotGrid.PivotArea.FilterArea, p.Area))
                        ' Area indexes run 0, 1, 2 … in field order, with no gaps or repeats.
                        Assert.Equal(Enumerable.Range(0, alanlar.Count), alanlar.Select(Function(p) p.AreaIndex))
                    End Sub)
        ' Listing again replaces the rows and the footer instead of adding to them.
        Listele(f, "REC-KURABIYE")
        Ui.Calistir(Sub()
                        ' Listing again leaves ten rows, not twenty.
                        Assert.Equal(10, f.GridViewReceteMaliyetDetay.DataRowCount)
                        Assert.Equal(String.Format("Toplam={0:n2}", 235.2D), f.colMALIYET.SummaryText)
                        f.Dispose()
                    End Sub)
    End Sub

    ''' <summary>An operation is left out when its own station (the SIRANO-th of the line's stations) is excluded.</summary>
    <Fact>
    Public Sub Liste_haric_istasyonlarin_operasyonlarini_cikarir()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        f.txtIstasyonSec.EditValue = "M02"
                        f.btnIstasyonEkle.PerformClick()
                    End Sub)
        Listele(f, "REC-KURABIYE")
        Ui.Calistir(Sub()
                        Dim operasyonlar = Ui.Satirlar(f.GridViewReceteMaliyetDetay, "URTEMRHAROPERASYON")
                        ' Excluding M02 removes exactly one of the ten rows, AM-001's DINLENDIRME
                        ' at SIRANO 2. KARISTIRMA on the same line stays, so an exclusion drops
                        ' single operations and not the whole line.
                        Assert.Equal(9, operasyonlar.Length)
                        Assert.DoesNotContain("DINLENDIRME", operasyonlar)
                        Assert.Contains("KARISTIRMA", operasyonlar)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Liste_bilinmeyen_recetede_kriterlerde_kalir()
        Dim f = Ac()
        Listele(f, "REC-YOK")
        Ui.Calistir(Sub()
                        ' An unknown recipe lists no rows and raises no message, since Listele
                        ' fails the test on any message.
                        Assert.Equal(0, f.GridViewReceteMaliyetDetay.DataRowCount)
                        Assert.Same(f.tabKriterler, f.XtraTabControl1.SelectedTabPage)
                        ' No fld_ fields exist afterwards, so the pivot is not built from an empty
                        ' listing.
                        Assert.DoesNotContain(f.PivotGridControl1.Fields.Cast(Of DevExpress.XtraPivotGrid.PivotGridField), Function(p) p.Name.StartsWith("fld_"))
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Disa_aktar_listeyi_yazar_temizle_bosaltir()
        Dim f = Ac()
        ' A unique temporary file name keeps runs from writing over each other's export.
        Dim dosya = IO.Path.Combine(IO.Path.GetTempPath(), "qr-recete-" & Guid.NewGuid.ToString("N") & ".csv")
        Listele(f, "REC-KURABIYE")
        Try
            ' The export click is started first. The test then waits for the export form, fills in
            ' the file name, saves, dismisses the confirming message, and only then finishes the
            ' click before reading the file.
            Dim aktarim = Ui.Baslat(Sub() f.btnDisaVer.PerformClick())
            Dim d = Ui.Bekle(Of ObredexForms.FrmExport)()
            Ui.Diyalog(Of MesajForm)(Sub()
                                         d.txtDosya.Text = dosya
                                         d.btnKaydet.PerformClick()
                                     End Sub,
                                     Sub(m) m.btnTamam.PerformClick())
            Ui.Bitir(aktarim)
            Dim satirlar = IO.File.ReadAllLines(dosya)
            ' The file has one more line than the ten listed rows. Its last line is MM-001, so
            ' rows are written in grid order with ";" between fields.
            Assert.Equal(11, satirlar.Length)
            Assert.StartsWith("MM-001;", satirlar(10))
        Finally
            IO.File.Delete(dosya)
        End Try
        Ui.Calistir(Sub()
                        ' Bekle is set beforehand so the test can show that clearing resets it to
                        ' False.
                        f.Bekle = True
                        f.btnTemizle.PerformClick()
                        Assert.Equal(0, f.GridViewReceteMaliyetDetay.DataRowCount)
                        Assert.Same(f.tabKriterler, f.XtraTabControl1.SelectedTabPage)
                        Assert.False(f.btnDisaVer.Enabled)
                        Assert.False(f.Bekle)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Kapat_bekleyen_ekranda_onay_ister_iptal_acik_birakir()
        Dim f = Ac()
        ' With Bekle set, closing the form asks for confirmation instead of closing at once.
        f.Bekle = True
        ' Cancel must come first, because the OK answer disposes the form and no later iteration
        ' could use it.
        For Each cevap In {DialogResult.Cancel, DialogResult.OK}
            Ui.Diyalog(Of MesajForm)(Sub() f.btnKapat.PerformClick(),
                                     Sub(d)
                                         ' The close question offers a cancel button, which the
                                         ' plain warnings above are only ever dismissed past with
                                         ' Tamam.
                                         Assert.True(d.btnIptal.Visible)
                                         If cevap = DialogResult.OK Then d.btnTamam.PerformClick() Else d.btnIptal.PerformClick()
                                     End Sub)
            ' The form is disposed only after OK; after Cancel it stays open.
            Assert.Equal(cevap = DialogResult.OK, Ui.Calistir(Function() f.IsDisposed))
        Next
    End Sub
End Class
