Imports ObredexCommon.Obredex.Editors
Imports QualeRio

''' <summary>The stock cost screen, opened as Sub Main opens it with no argument, on the sample data.</summary>
Public Class StokMaliyetTests
    Private Shared Function Ac() As FrmMaliyetHesap
        Return Ui.Ac(Of FrmMaliyetHesap)("")
    End Function

    Private Shared Sub Tus(editor As Control, tus As Keys)
        Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        onKeyDown.Invoke(editor, {New KeyEventArgs(tus)})
    End Sub

    Private Shared Function Satirlar(f As FrmMaliyetHesap, alan As String) As Object()
        Dim v = f.GridViewMaliyetDetay
        Return Enumerable.Range(0, v.DataRowCount).Select(Function(i) v.GetRowCellValue(i, alan)).ToArray()
    End Function

    <Fact>
    Public Sub Acilis_fis_tiplerini_ve_ozel_kod_basliklarini_yukler()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        Assert.Equal({"1-DEVIR", "2-ALIS", "3-SATIS", "4-SARF", "5-URETIM"}, f.CheckedListBoxFisTipleri.Items.Select(Function(i) i.Description))
                        Assert.True(Enumerable.Range(0, f.CheckedListBoxFisTipleri.ItemCount).All(Function(i) f.CheckedListBoxFisTipleri.GetItemChecked(i)))
                        Assert.Equal("Ürün Grubu", f.lblOzkod1.Text)
                        Assert.Equal("Menşei", f.lblOzkod25.Text)
                        Assert.Equal("Marka", f.colSTKOZKOD2.Caption)
                        Assert.Equal("n2", f.colMALIYET.DisplayFormat.FormatString)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Listele_depo_bakiyesini_birim_ve_depo_maliyetiyle_verir()
        Dim f = Ac()
        Ui.Calistir(Sub()
                        f.txtDepoKodu.Text = "D01"
                        f.btnListe.PerformClick()
                        Assert.Equal({"AM-002", "HM-001", "HM-002", "MM-001"}, Satirlar(f, "STKKOD").Select(Function(o) o.ToString))
                        Assert.Equal({400D, 250D, 100D, 40D}, Satirlar(f, "DEPSTKBAKIYE").Select(Function(o) CDec(o)))
                        ' Last purchase for bought items, the recipe for MM-001 (HM-004 in it has no cost).
                        Assert.Equal({3.5D, 12.5D, 22D, 235.2D}, Satirlar(f, "MALIYET").Select(Function(o) Math.Round(CDec(o), 6)))
                        Assert.Equal({1400D, 3125D, 2200D, 9408D}, Satirlar(f, "DEPOMALIYET").Select(Function(o) Math.Round(CDec(o), 6)))
                        Assert.Equal(4.9D, Math.Round(CDec(Satirlar(f, "MALIYETEURO")(3)), 6))
                        Assert.Equal(5.88D, Math.Round(CDec(Satirlar(f, "MALIYETUSD")(3)), 6))
                        Assert.Equal({False, False, False, True}, Satirlar(f, "MALIYETSIZSATIR").Select(Function(o) CBool(o)))
                        Assert.Equal("Toplam=16.133,00", f.colDEPOMALIYET.SummaryText.Replace("16,133.00", "16.133,00"))
                        Assert.Same(f.tabRapor, f.XtraTabControl1.SelectedTabPage)
                        Assert.True(f.btnDisaVer.Enabled)
                        f.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub Listele_depo_kodu_olmadan_uyarir()
        Dim f = Ac()
        Ui.Diyalog(Of MesajForm)(Sub() f.btnListe.PerformClick(),
                                 Sub(d)
                                     Assert.Equal("Depo Kodu Giriniz...", d.lblMesaj.Text)
                                     d.btnTamam.PerformClick()
                                 End Sub)
        Ui.Calistir(Sub()
                        Assert.Equal(0, f.GridViewMaliyetDetay.DataRowCount)
                        f.Dispose()
                    End Sub)
    End Sub
End Class
