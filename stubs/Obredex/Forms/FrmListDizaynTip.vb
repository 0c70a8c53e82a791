' Stand-in for the maker's library ObredexForms (not to be had): the print-design list. The report designer and
' renderer are not rebuilt: the chosen design's query is shown as a plain table in FrmOnizleme, their stand-in.
Namespace Global.ObredexForms
    ''' <summary>Designs of a module from DIZAYN; Önizle or a double-click runs the design's query with @P1-@P3 and previews it.</summary>
    Public Class FrmListDizaynTip
        Inherits FrmListeTemel
        Private ReadOnly p1, p2, p3 As String

        Public Sub New(modul As ObredexCommon.Obredex.Enums.Design.Moduller, p1 As String, p2 As String, p3 As String)
            MyBase.New("Dizaynlar", False, "SELECT DZNID,DZNADI FROM " & ObredexCommon.Islemler.SirketName & "..DIZAYN WHERE DZNMODUL=@MODUL ORDER BY DZNADI",
                       {"DZNADI", "Dizayn"}, New SqlClient.SqlParameter("@MODUL", SqlDbType.Int) With {.Value = CInt(modul)})
            Me.p1 = p1 : Me.p2 = p2 : Me.p3 = p3
            btnTamam.Text = "Önizle"
        End Sub

        ''' <summary>Shows the chosen design's rows in the preview; the list closes with OK after the preview.</summary>
        Protected Overrides Sub Secildi()
            Dim tablo As New DataTable
            Try
                Using baglan As New SqlClient.SqlConnection(ObredexCommon.Islemler.Command.Connection.ConnectionString)
                    baglan.Open()
                    Dim komut As New SqlClient.SqlCommand("SELECT DZNSQL FROM " & ObredexCommon.Islemler.SirketName & "..DIZAYN WHERE DZNID=@ID", baglan)
                    komut.Parameters.Add("@ID", SqlDbType.Int).Value = CInt(Secilen.Rows(0)("DZNID"))
                    komut.CommandText = komut.ExecuteScalar().ToString()
                    komut.Parameters.Clear()
                    komut.Parameters.Add("@P1", SqlDbType.NVarChar, 100).Value = If(p1, "")
                    komut.Parameters.Add("@P2", SqlDbType.NVarChar, 100).Value = If(p2, "")
                    komut.Parameters.Add("@P3", SqlDbType.NVarChar, 100).Value = If(p3, "")
                    Using da As New SqlClient.SqlDataAdapter(komut)
                        da.Fill(tablo)
                    End Using
                End Using
            Catch ex As Exception
                Dim msg As New ObredexCommon.Obredex.Editors.Messages(ObredexCommon.Islemler.ApplicationName)
                msg.Hata(ex)
                Return
            End Try
            Using frm As New FrmOnizleme(Secilen.Rows(0)("DZNADI").ToString(), tablo)
                frm.ShowDialog(Me)
            End Using
            DialogResult = DialogResult.OK
        End Sub
    End Class

    ''' <summary>
    ''' Print preview of a table: pages of A4 drawn into images (PrintPreviewDialog needs an installed printer,
    ''' which a machine without one lacks), page buttons, and Yazdır to print the pages on the default printer.
    ''' </summary>
    Public Class FrmOnizleme
        Inherits DevExpress.XtraEditors.XtraForm
        Public ReadOnly Tablo As DataTable
        Public ReadOnly Sayfalar As New List(Of Bitmap)
        Public ReadOnly btnOnceki As New Button With {.Text = "<", .Width = 40}
        Public ReadOnly btnSonraki As New Button With {.Text = ">", .Width = 40}
        Public ReadOnly btnYazdir As New Button With {.Text = "Yazdır", .Width = 80}
        Public ReadOnly btnKapat As New Button With {.Text = "Kapat", .Width = 80, .DialogResult = DialogResult.Cancel}
        Private ReadOnly lblSayfa As New Label With {.AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
        Private ReadOnly resim As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize}
        Private sayfa As Integer
        Private Const Genislik = 827, Yukseklik = 1169, Kenar = 40

        Public Sub New(baslik As String, veri As DataTable)
            Tablo = veri
            Text = "Önizleme - " & baslik
            StartPosition = FormStartPosition.CenterScreen
            Dim ekran = Screen.PrimaryScreen.WorkingArea
            Size = New Size(Math.Min(900, ekran.Width), Math.Min(800, ekran.Height))
            ShowInTaskbar = False
            Dim ust As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34, .Padding = New Padding(4)}
            ust.Controls.AddRange({btnOnceki, lblSayfa, btnSonraki, btnYazdir, btnKapat})
            Dim alan As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
            alan.Controls.Add(resim)
            Controls.Add(alan)
            Controls.Add(ust)
            CancelButton = btnKapat
            Ciz(baslik)
            AddHandler btnOnceki.Click, Sub() Goster(sayfa - 1)
            AddHandler btnSonraki.Click, Sub() Goster(sayfa + 1)
            AddHandler btnYazdir.Click, Sub() Yazdir()
            AddHandler FormClosed, Sub()
                                       resim.Image = Nothing
                                       Sayfalar.ForEach(Sub(b) b.Dispose())
                                   End Sub
            Goster(0)
        End Sub

        Private Sub Goster(i As Integer)
            sayfa = Math.Max(0, Math.Min(i, Sayfalar.Count - 1))
            resim.Image = Sayfalar(sayfa)
            lblSayfa.Text = (sayfa + 1) & " / " & Sayfalar.Count
        End Sub

        Private Function Metin(deger As Object) As String
            If TypeOf deger Is Decimal OrElse TypeOf deger Is Double Then Return CDec(deger).ToString(ObredexCommon.Islemler.HaneBoy.Fiyat)
            If TypeOf deger Is Date Then Return CDate(deger).ToShortDateString()
            Return If(deger, "").ToString()
        End Function

        ''' <summary>Draws the title, the column header and as many rows per page as fit, into page images.</summary>
        Private Sub Ciz(baslik As String)
            Dim yazi As New Font(FontFamily.GenericSansSerif, 8)
            Dim kalin As New Font(yazi, FontStyle.Bold)
            Dim kolonlar = Tablo.Columns.Cast(Of DataColumn)().ToList()
            Dim metinler = Tablo.Rows.Cast(Of DataRow)().Select(Function(r) kolonlar.Select(Function(c) Metin(r(c))).ToArray()).ToList()
            Dim genislikler As New List(Of Single)
            Using nokta As New Bitmap(1, 1), olcu = Graphics.FromImage(nokta)
                For k = 0 To kolonlar.Count - 1
                    Dim kk = k
                    Dim enGenis = metinler.Select(Function(m) olcu.MeasureString(m(kk), yazi).Width).DefaultIfEmpty(0).Max()
                    genislikler.Add(Math.Min(Math.Max(olcu.MeasureString(kolonlar(k).ColumnName, kalin).Width, enGenis) + 8, 300))
                Next
            End Using
            Dim oran = Math.Min(1.0F, (Genislik - 2 * Kenar) / Math.Max(1.0F, genislikler.Sum()))
            Dim satirBoy = yazi.Height + 4
            Dim sayfaSatir = CInt(Math.Floor((Yukseklik - 2 * Kenar - 3 * satirBoy) / satirBoy))
            Dim sayfaSayisi = Math.Max(1, CInt(Math.Ceiling(metinler.Count / sayfaSatir)))
            For s = 0 To sayfaSayisi - 1
                Dim bmp As New Bitmap(Genislik, Yukseklik)
                bmp.SetResolution(100, 100)
                Using g = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.DrawString(baslik, kalin, Brushes.Black, Kenar, Kenar)
                    g.DrawString(Date.Now.ToString("g") & "   " & (s + 1) & " / " & sayfaSayisi, yazi, Brushes.Black, Genislik - Kenar - 160, Kenar)
                    Dim y = Kenar + 2 * satirBoy
                    Dim satirlar = {kolonlar.Select(Function(c) c.ColumnName).ToArray()}.Concat(metinler.Skip(s * sayfaSatir).Take(sayfaSatir)).ToList()
                    For r = 0 To satirlar.Count - 1
                        Dim x As Single = Kenar
                        For k = 0 To kolonlar.Count - 1
                            Dim hucre As New RectangleF(x, y, genislikler(k) * oran, satirBoy)
                            Dim bicim As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap,
                                .Alignment = If(r > 0 AndAlso {GetType(Decimal), GetType(Double), GetType(Integer), GetType(Long)}.Contains(kolonlar(k).DataType), StringAlignment.Far, StringAlignment.Near)}
                            g.DrawString(satirlar(r)(k), If(r = 0, kalin, yazi), Brushes.Black, RectangleF.Inflate(hucre, -3, 0), bicim)
                            x += hucre.Width
                        Next
                        y += satirBoy
                        g.DrawLine(If(r = 0, Pens.Black, Pens.LightGray), Kenar, y, x, y)
                    Next
                End Using
                Sayfalar.Add(bmp)
            Next
        End Sub

        Private Sub Yazdir()
            Try
                Dim i = 0
                Using belge As New Drawing.Printing.PrintDocument With {.DocumentName = Text}
                    AddHandler belge.PrintPage, Sub(s, e)
                                                    e.Graphics.DrawImage(Sayfalar(i), 0, 0, Genislik, Yukseklik)
                                                    i += 1
                                                    e.HasMorePages = i < Sayfalar.Count
                                                End Sub
                    belge.Print()
                End Using
            Catch ex As Exception
                Dim msg As New ObredexCommon.Obredex.Editors.Messages(ObredexCommon.Islemler.ApplicationName)
                msg.Hata(ex)
            End Try
        End Sub
    End Class
End Namespace
