Imports ObredexCommon
Imports ObredexCommon.Obredex.Editors
Imports ObredexForms
Imports ObredexStokForms
Imports QualeRio

''' <summary>The stock cost screen, opened as Sub Main opens it with no argument, on the sample data.</summary>
Public Class StokMaliyetTests
    ''' <summary>
    ''' Opens the screen with an empty argument. Ui.Ac builds it on the UI thread, shows it and
    ''' pumps messages, so the form's load handlers have already run when a test first touches it.
    ''' </summary>
    Private Shared Function Ac() As FrmMaliyetHesap
        Return Ui.Ac(Of FrmMaliyetHesap)("")
    End Function

    ''' <summary>
    ''' Calls the protected OnKeyDown through reflection, so the editor's KeyDown handlers run as if
    ''' the key were pressed. No message goes through the queue and no KeyPress is raised. It must
    ''' be called on the UI thread, which is why every use sits inside Ui.Calistir.
    ''' </summary>
    Private Shared Sub Tus(editor As Control, tus As Keys)
        Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        onKeyDown.Invoke(editor, {New KeyEventArgs(tus)})
    End Sub

    ''' <summary>
    ''' Reads one field from each data row of the detail view in the view's current order, so the
    ''' arrays asserted against it follow whatever sort the view has.
    ''' </summary>
    Private Shared Function Satirlar(f As FrmMaliyetHesap, alan As String) As Object()
        Dim v = f.GridViewMaliyetDetay
        Return Enumerable.Range(0, v.DataRowCount).Select(Function(i) v.GetRowCellValue(i, alan)).ToArray()
    End Function

    <Fact>
    Public Sub Acilis_fis_tiplerini_basliklari_bicimleri_ve_yerlesimi_yukler()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        ' The voucher-type list is compared by item description, in list order.
                        Assert.Equal({"1-DEVIR", "2-ALIS", "3-SATIS", "4-SARF", "5-URETIM"}, f.CheckedListBoxFisTipleri.Items.Select(Function(i) i.Description))
                        ' Every voucher type starts checked when the screen opens.
                        Assert.True(Enumerable.Range(0, f.CheckedListBoxFisTipleri.ItemCount).All(Function(i) f.CheckedListBoxFisTipleri.GetItemChecked(i)))
                        Assert.Equal("Ürün Grubu", f.lblOzkod1.Text)
                        Assert.Equal("Menşei", f.lblOzkod25.Text)
                        Assert.Equal("Marka", f.colSTKOZKOD2.Caption)
                        Assert.Equal("n2", f.colMALIYET.DisplayFormat.FormatString)
                        ' Hiding a column and resizing another before Close gives the layout save
                        ' something to store. The reopen below checks that both changes came back.
                        f.colSTKBIRIM.Visible = False
                        f.colDEPSTKBAKIYE.Width = 123
                        f.Close()
                    End Sub)
        ' The detail grid's layout comes back for the user on the next open.
        Dim klasor = IO.Path.Combine(Islemler.LayoutPath, Islemler.KulKod)
        ' The layout is saved under a folder per user code. Deleting it in Finally keeps the saved
        ' layout from reaching later tests that open the same screen, even when an assertion
        ' fails.
        Try
            f = Ac()
            Ui.Calistir(Sub()
                            Assert.False(f.colSTKBIRIM.Visible)
                            Assert.Equal(123, f.colDEPSTKBAKIYE.Width)
                            f.Dispose()
                        End Sub)
        Finally
            ' The delete is recursive, so the folder goes with every layout file saved in it.
            IO.Directory.Delete(klasor, True)
        End Try
    End Sub

    <Fact>
    Public Sub Listele_depo_bakiyesini_birim_ve_depo_maliyetiyle_verir()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        ' A warehouse code is required for listing; the test without it expects a
                        ' warning and no rows.
                        f.txtDepoKodu.Text = "D01"
                        f.btnListe.PerformClick()
                        ' With no sort applied, the rows come back in ascending stock code.
                        Assert.Equal({"AM-002", "HM-001", "HM-002", "MM-001"}, Satirlar(f, "STKKOD").Select(Function(o) o.ToString))
                        Assert.Equal({400D, 250D, 100D, 40D}, Satirlar(f, "DEPSTKBAKIYE").Select(Function(o) CDec(o)))
                        ' Last purchase for bought items, the recipe for MM-001 (HM-004 in it has no cost).
                        Assert.Equal({3.5D, 12.5D, 22D, 235.2D}, Satirlar(f, "MALIYET").Select(Function(o) Math.Round(CDec(o), 6)))
                        ' Each warehouse cost is balance × unit cost: 400 × 3.5 = 1400, 250 × 12.5
                        ' = 3125, 100 × 22 = 2200, 40 × 235.2 = 9408.
                        Assert.Equal({1400D, 3125D, 2200D, 9408D}, Satirlar(f, "DEPOMALIYET").Select(Function(o) Math.Round(CDec(o), 6)))
                        ' The currency costs of MM-001 are its cost divided by the rates: 235.2 /
                        ' 4.9 = 48 for the euro, and 235.2 / 5.88 = 40 for the dollar on the next
                        ' line.
                        Assert.Equal(4.9D, Math.Round(CDec(Satirlar(f, "MALIYETEURO")(3)), 6))
                        Assert.Equal(5.88D, Math.Round(CDec(Satirlar(f, "MALIYETUSD")(3)), 6))
                        ' Only the recipe item is flagged as having a row without cost, since one
                        ' of its ingredients has none.
                        Assert.Equal({False, False, False, True}, Satirlar(f, "MALIYETSIZSATIR").Select(Function(o) CBool(o)))
                        ' The footer total is 1400 + 3125 + 2200 + 9408 = 16133. The Replace maps
                        ' the invariant-style separators onto the Turkish style, so the assertion
                        ' holds whichever culture formats the summary.
                        Assert.Equal("Toplam=16.133,00", f.colDEPOMALIYET.SummaryText.Replace("16,133.00", "16.133,00"))
                        ' A successful listing switches to the report tab and enables export;
                        ' Temizle reverses both.
                        Assert.Same(f.tabRapor, f.XtraTabControl1.SelectedTabPage)
                        Assert.True(f.btnDisaVer.Enabled)
                        ' Sorted by the user, the view keeps its order on the next listing and each item keeps its own cost.
                        Dim tablo = f.GridControl1.Controls.OfType(Of DataGridView).First()
                        tablo.Sort(tablo.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "STKKOD"), ComponentModel.ListSortDirection.Descending)
                        f.btnListe.PerformClick()
                        Assert.Equal({"MM-001", "HM-002", "HM-001", "AM-002"}, Satirlar(f, "STKKOD").Select(Function(o) o.ToString))
                        Assert.Equal({235.2D, 22D, 12.5D, 3.5D}, Satirlar(f, "MALIYET").Select(Function(o) Math.Round(CDec(o), 6)))
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Listele_depo_kodu_olmadan_uyarir()
        Dim f = Ac()
        ' The click goes through Ui.Diyalog because the warning is modal. A plain Invoke would
        ' block until the message closed, and nothing could then answer it.
        Ui.Diyalog(Of MesajForm)(Sub() f.btnListe.PerformClick(),
                                 Sub(d)
                                     Assert.Equal("Depo Kodu Giriniz...", d.lblMesaj.Text)
                                     d.btnTamam.PerformClick()
                                 End Sub)
        Ui.Calistir(Sub()
                        ' After the warning nothing is listed.
                        Assert.Equal(0, f.GridViewMaliyetDetay.DataRowCount)
                        f.Dispose()
                    End Sub)
    End Sub
    <Fact>
    Public Sub Stok_kodu_Enter_ile_okunur_ve_CtrlArti_araligi_kopyalar()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        f.txtStkKodu.Text = "HM-001"
                        ' Enter on the stock code looks up the card and fills in its name.
                        Tus(f.txtStkKodu, Keys.Enter)
                        Assert.Equal("UN", f.txtStkAdi.Text)
                        ' Setting the first special code gives the range copy something to carry
                        ' to its second-range counterpart.
                        f.txtOzelKod11.Text = "HAMMADDE"
                    End Sub)
        ' Ctrl+numpad-plus pressed on the X display as a user would, the character included.
        Dim yer = Ui.Calistir(Function() f.txtStkKodu.PointToScreen(New Drawing.Point(20, f.txtStkKodu.Height \ 2)))
        ' Clicking gives the editor focus, and End moves the caret to the end of the text before
        ' the shortcut is pressed. WaitForExit only waits for the tool itself, not for the form to
        ' handle the keys.
        Diagnostics.Process.Start("xdotool", $"mousemove {yer.X} {yer.Y} click 1 key End ctrl+KP_Add").WaitForExit()
        ' The pause gives the X server time to deliver the synthetic events to the form's message
        ' loop.
        Threading.Thread.Sleep(1000)
        Ui.Calistir(Sub()
                        ' Pending input messages are processed before anything is read, so the
                        ' copy has happened by the time of the asserts.
                        Application.DoEvents()
                        ' Ctrl+plus copies each first-range criterion into the second range: code
                        ' to code, name to name, special code 11 to special code 21.
                        Assert.Equal({"HM-001", "HM-001", "UN", "HAMMADDE"}, {f.txtStkKodu.Text, f.txtStkKodu2.Text, f.txtStkAdi2.Text, f.txtOzelKod21.Text})
                        f.txtStkKodu2.Text = "HM-002"
                        Tus(f.txtStkKodu2, Keys.Enter)
                        ' The second code's editor looks up its own name on Enter, independently
                        ' of the first.
                        Assert.Equal("ŞEKER", f.txtStkAdi2.Text)
                        ' An unknown code keeps what was typed and the name shown.
                        f.txtStkKodu2.Text = "YOK"
                        Tus(f.txtStkKodu2, Keys.Enter)
                        Assert.Equal({"YOK", "ŞEKER"}, {f.txtStkKodu2.Text, f.txtStkAdi2.Text})
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Secim_listeleri_editoru_doldurur_iptal_birakir()
        Dim f = Ac()
        ' Clicking the editor's first button opens the stock list as a modal dialog. After the
        ' search text narrows it, row 0 is the match that OK returns.
        Ui.Diyalog(Of FrmListStk)(Sub() f.txtStkKodu.PerformClick(f.txtStkKodu.Properties.Buttons(0)),
                                  Sub(d)
                                      d.txtAra.Text = "ŞEKER"
                                      d.GridView1.FocusedRowHandle = 0
                                      d.btnTamam.PerformClick()
                                  End Sub)
        ' The special-code editor's Tag picks the list: Tag 2 lists the second special codes.
        Ui.Diyalog(Of FrmListOzkod)(Sub() f.txtOzelKod12.PerformClick(f.txtOzelKod12.Properties.Buttons(0)),
                                    Sub(d)
                                        ' The keys are sorted before comparing, so the assertion
                                        ' does not depend on the order the list shows them in.
                                        Assert.Equal({"KURU", "SOĞUK"}, Enumerable.Range(0, d.GridView1.DataRowCount).Select(Function(i) d.GridView1.GetRowCellValue(i, "OZKKOD").ToString).OrderBy(Function(k) k))
                                        ' Cancel leaves the special-code editor empty, which the
                                        ' final assertion checks as "".
                                        d.btnIptal.PerformClick()
                                    End Sub)
        Ui.Diyalog(Of FrmListDepo)(Sub() f.txtDepoKodu.PerformClick(f.txtDepoKodu.Properties.Buttons(0)),
                                   Sub(d)
                                       ' Row 1 of the warehouse list is the row that ends up as
                                       ' D02 in the final assertion.
                                       d.GridView1.FocusedRowHandle = 1
                                       d.btnTamam.PerformClick()
                                   End Sub)
        Ui.Diyalog(Of FrmListKulKart)(Sub() f.txtGuncelleyen.PerformClick(f.txtGuncelleyen.Properties.Buttons(0)),
                                      Sub(d)
                                          ' Row 1 of the user list yields DEPOCU in the updater
                                          ' editor.
                                          d.GridView1.FocusedRowHandle = 1
                                          d.btnTamam.PerformClick()
                                      End Sub)
        Ui.Calistir(Sub()
                        ' Each pick fills only its own editor, and the stock pick also fills the
                        ' stock name.
                        Assert.Equal({"HM-002", "ŞEKER", "", "D02", "DEPOCU"}, {f.txtStkKodu.Text, f.txtStkAdi.Text, f.txtOzelKod12.Text, f.txtDepoKodu.Text, f.txtGuncelleyen.Text})
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Kisitli_kullanici_listesi_daralir_hatali_kisit_SQL_hatasini_gosterir()
        ' The restriction code lives in shared user info that every later test also reads. The
        ' Finally below resets it, whatever happens here.
        Islemler.KulInfo.KULKISITKOD = "HAMMADDE"
        Try
            Dim f = Ac()
            Ui.Calistir(Sub()
                            f.txtDepoKodu.Text = "D01"
                            f.btnListe.PerformClick()
                            ' Under the restriction, warehouse D01 lists only the two HM- items
                            ' out of the four it lists unrestricted.
                            Assert.Equal({"HM-001", "HM-002"}, Satirlar(f, "STKKOD").Select(Function(o) o.ToString))
                            f.Dispose()
                        End Sub)
            ' The added restriction row's condition names a column the listing query cannot
            ' resolve. Listing under it must then fail with the database error shown in a message,
            ' rather than with an exception.
            Ui.Veri("INSERT INTO QRMASTER..KISIT (KISITKOD,KISITMODUL,KISITSIRA,KISITSART) VALUES ('BOZUK',2,1,'T1.YOKKOLON = 1')")
            Islemler.KulInfo.KULKISITKOD = "BOZUK"
            f = Ac()
            Ui.Diyalog(Of MesajForm)(Sub()
                                         f.txtDepoKodu.Text = "D01"
                                         f.btnListe.PerformClick()
                                     End Sub,
                                     Sub(d)
                                         Assert.Contains("yokkolon", d.lblMesaj.Text)
                                         d.btnTamam.PerformClick()
                                     End Sub)
            Ui.Calistir(Sub() f.Dispose())
        Finally
            ' The user's restriction and the test row are removed, so no other test sees them.
            Islemler.KulInfo.KULKISITKOD = ""
            Ui.Veri("DELETE FROM QRMASTER..KISIT WHERE KISITKOD='BOZUK'")
        End Try
    End Sub

    <Fact>
    Public Sub Temizle_ve_sag_tus_menuleri_kriterleri_ayarlar()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        Dim listeler = {f.CheckedListBoxFisTipleri, f.CheckedListBoxIslemCinsi, f.chkModuller}
                        For Each liste In listeler
                            ' On every checked list's context menu, the second item unchecks all
                            ' entries; the first item, used next, checks them all again.
                            liste.ContextMenuStrip.Items(1).PerformClick()
                            Assert.False(Enumerable.Range(0, liste.ItemCount).Any(Function(i) liste.GetItemChecked(i)))
                        Next
                        f.CheckedListBoxFisTipleri.ContextMenuStrip.Items(0).PerformClick()
                        Assert.True(Enumerable.Range(0, f.CheckedListBoxFisTipleri.ItemCount).All(Function(i) f.CheckedListBoxFisTipleri.GetItemChecked(i)))
                        ' A code, a special code and the report tab are set so that Temizle can be
                        ' seen to reset each of them.
                        f.txtStkKodu.Text = "HM"
                        f.txtOzelKod25.Text = "YERLİ"
                        f.XtraTabControl1.SelectedTabPage = f.tabRapor
                        f.btnTemizle.PerformClick()
                        ' Clearing resets the date range to 1 January through 31 December of the
                        ' current year.
                        Assert.Equal(New Date(Date.Today.Year, 1, 1), CDate(f.txtIlkTar.EditValue))
                        Assert.Equal(New Date(Date.Today.Year, 12, 31), CDate(f.txtSonTar.EditValue))
                        ' Only the date part of the rate date is compared, since the editor may
                        ' hold a time as well.
                        Assert.Equal(Date.Today, CDate(f.txtDovTarihi.EditValue).Date)
                        Assert.Equal({"", ""}, {f.txtStkKodu.Text, f.txtOzelKod25.Text})
                        ' Clearing checks every entry of all three lists again, after the loop
                        ' above left them unchecked.
                        For Each liste In listeler
                            Assert.True(Enumerable.Range(0, liste.ItemCount).All(Function(i) liste.GetItemChecked(i)))
                        Next
                        Assert.Same(f.tabKriterler, f.XtraTabControl1.SelectedTabPage)
                        Assert.False(f.btnDisaVer.Enabled)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Disa_ver_dosyaya_yazar_yazdir_bossa_uyarir_doluysa_onizler()
        Dim f = Ac()
        ' With nothing listed, printing only warns.
        Ui.Diyalog(Of MesajForm)(Sub() f.btnYazdir.PerformClick(),
                                 Sub(d)
                                     Assert.Equal("Yazdırılacak Veri Bulunamadı ...", d.lblMesaj.Text)
                                     d.btnTamam.PerformClick()
                                 End Sub)
        Ui.Calistir(Sub()
                        ' Listing D02 gives the export some rows to write.
                        f.txtDepoKodu.Text = "D02"
                        f.btnListe.PerformClick()
                    End Sub)
        Dim dosya = IO.Path.Combine(IO.Path.GetTempPath(), "qualerio-disaver.csv")
        ' Export opens FrmExport modally, so it is started without waiting. Ui.Bekle then finds
        ' the export form among the open forms.
        Dim disaVer = Ui.Baslat(Sub() f.btnDisaVer.PerformClick())
        Dim frmExport = Ui.Bekle(Of FrmExport)()
        Ui.Calistir(Sub() frmExport.txtDosya.Text = dosya)
        ' Saving shows a message that has to be answered before the export action can end.
        Ui.Diyalog(Of MesajForm)(Sub() frmExport.btnKaydet.PerformClick(), Sub(d) d.btnTamam.PerformClick())
        ' Bitir waits for the export click to return, so the file is complete before it is read.
        Ui.Bitir(disaVer)
        Dim satirlar = IO.File.ReadAllLines(dosya)
        ' The file has four lines. The second starts with warehouse, code and name of AM-001,
        ' separated by semicolons.
        Assert.Equal(4, satirlar.Length)
        Assert.StartsWith("D02;AM-001;HAMUR;", satirlar(1))

        ' The control's own Invoke also marshals the change onto the UI thread, as Ui.Calistir
        ' does.
        f.txtStkKodu.Invoke(Sub() f.txtStkKodu.Text = "HM")
        Dim yazdir = Ui.Baslat(Sub() f.btnYazdir.PerformClick())
        Dim dizaynlar = Ui.Bekle(Of FrmListDizaynTip)()
        ' The picker's OK opens the preview modally, so it too is started without waiting.
        Ui.Baslat(Sub()
                      dizaynlar.GridView1.FocusedRowHandle = 1
                      dizaynlar.btnTamam.PerformClick()
                  End Sub)
        Dim onizleme = Ui.Bekle(Of FrmOnizleme)()
        Ui.Calistir(Sub()
                        ' With HM as the code criterion, the preview holds the four HM- items,
                        ' HM-001 first with a balance of 280.
                        Assert.Equal({"HM-001", "HM-002", "HM-003", "HM-004"}, onizleme.Tablo.Rows.Cast(Of DataRow).Select(Function(r) r("STKKOD").ToString))
                        Assert.Equal(280D, CDec(onizleme.Tablo.Rows(0)("BAKIYE")))
                        onizleme.btnKapat.PerformClick()
                    End Sub)
        ' Closing the preview lets the print action end.
        Ui.Bitir(yazdir)
        Ui.Calistir(Sub() f.Dispose())
    End Sub

    <Fact>
    Public Sub Kapat_degisiklikten_sonra_sorar()
        Dim f = Ac()
        Ui.Calistir(Sub() f.txtStkKodu.Text = "HM")
        ' After a change, closing asks first. Cancel keeps the form open; OK closes and disposes
        ' it.
        Ui.Diyalog(Of MesajForm)(Sub() f.btnKapat.PerformClick(), Sub(d) d.btnIptal.PerformClick())
        Assert.False(Ui.Calistir(Function() f.IsDisposed))
        Ui.Diyalog(Of MesajForm)(Sub() f.btnKapat.PerformClick(), Sub(d) d.btnTamam.PerformClick())
        Assert.True(Ui.Calistir(Function() f.IsDisposed))
    End Sub
    <Fact>
    Public Sub Receteli_kalemde_istasyonsuz_operasyon_maliyetsiz_isaretlenir()
        Ui.Veri("INSERT INTO QRSIRKET..STKKART (STKKOD,STKCINSI) VALUES ('TS-001','TEST')")
        ' One warehouse movement of 4 units of TS-001 into D03, dated today.
        Ui.Veri("INSERT INTO QRSIRKET..STKHAR (STKHARSTKKOD,STKHARANADEPO,STKHARTAR,STKHARGCFLAG,STKHARTIPI,STKHARKAYNAK,STKHARMIKTAR) VALUES ('TS-001','D03','" & Date.Today.ToString("yyyy-MM-dd") & "',1,5,7,4)")
        Ui.Veri("INSERT INTO QRSIRKET..TURTRECFIS (URTRECKOD,URTRECACIKLAMA,URTRECSTKKOD,URTRECTIP) VALUES ('TS-REC','TEST','TS-001',1)")
        ' The recipe line pairs operations with times, setup and stations by position in semicolon
        ' lists. R01 gets 10 minutes, 5 minutes of setup and station M01; R02's setup and station
        ' entries are empty.
        Ui.Veri("INSERT INTO QRSIRKET..TURTRECHAR (URTRECKOD,URTRECSTKKOD,URTRECSTKCINS,URTRECSTKBRM,URTRECMIKTAR,URTRECOPR,URTRECOPRSURE,URTRECSETUPSURE,URTRECISTASYON,URTRECSIRA) VALUES ('TS-REC','TS-001','TEST','AD',2,'R01;R02','00:10;00:20','00:05;','M01;',1)")
        Try
            Dim f = Ac()
            Ui.Calistir(Sub()
                            f.txtDepoKodu.Text = "D03"
                            f.btnListe.PerformClick()
                            ' R01: 10 min × 2 + 5 setup = 25 min at M01 (2 + 1 per minute); R02 has no station.
                            Assert.Equal({"TS-001"}, Satirlar(f, "STKKOD").Select(Function(o) o.ToString))
                            ' The unit cost is 25 minutes × (2 + 1) = 75.
                            Assert.Equal(75D, CDec(Satirlar(f, "MALIYET")(0)))
                            ' The warehouse cost is 75 × the 4 units moved = 300.
                            Assert.Equal(300D, CDec(Satirlar(f, "DEPOMALIYET")(0)))
                            ' The line is still flagged as without cost, because R02 could not be
                            ' costed.
                            Assert.True(CBool(Satirlar(f, "MALIYETSIZSATIR")(0)))
                            f.Dispose()
                        End Sub)
        Finally
            ' Rows are deleted from recipe lines to stock card, detail before master, and in
            ' Finally so a failed assertion leaves no test data behind.
            Ui.Veri("DELETE FROM QRSIRKET..TURTRECHAR WHERE URTRECKOD='TS-REC'")
            Ui.Veri("DELETE FROM QRSIRKET..TURTRECFIS WHERE URTRECKOD='TS-REC'")
            Ui.Veri("DELETE FROM QRSIRKET..STKHAR WHERE STKHARSTKKOD='TS-001'")
            Ui.Veri("DELETE FROM QRSIRKET..STKKART WHERE STKKOD='TS-001'")
        End Try
    End Sub
End Class
