' Stand-in for the maker's shared library ObredexCommon (not to be had): theoretical cost of an item and of a
' recipe line. The result class and the cost helpers are the production-order screen's own.
Imports Uretim = QualeRio.FrmMaliyetHesapUretimEmri

Namespace Global.ObredexCommon.Obredex.Data.TTech.Manage
    Public Class ManageUretim
        ''' <summary>The production-order screen's cost result under this class's name.</summary>
        Public Class MaliyetToplam
            Inherits Uretim.MaliyetToplam
        End Class

        Private ReadOnly sirketName As String

        Public Sub New(komut As SqlClient.SqlCommand, masterName As String, kulKod As String, sirketName As String)
            Me.sirketName = sirketName
        End Sub

        ''' <summary>
        ''' Unit cost of an item. With receteKullan and a recipe for the item, the sum of its recipe
        ''' lines for one unit, quantities multiplied down the tree; otherwise the price of the item's
        ''' latest movement that passes the filters, rates of that movement's date.
        ''' </summary>
        Public Function MaliyetHesaplaTeorik(receteKullan As Boolean, stkKod As String, miktar As Decimal, komut As SqlClient.SqlCommand,
                                            gcFlag As Integer, fisTipleri As String, kaynaklar As String, operasyon As String, seviye As Integer) As MaliyetToplam
            Dim satirlar As DataTable = If(receteKullan, ReceteSatirlari(komut, stkKod), New DataTable)
            If satirlar.Rows.Count > 0 Then
                Dim sonuc As New MaliyetToplam
                Dim satirlarById = satirlar.Rows.Cast(Of DataRow).ToDictionary(Function(r) r!ID.ToString)
                For Each r As DataRow In satirlar.Rows
                    Dim satirMiktar As Decimal = ToplamMiktar(r, satirlarById)
                    If satirMiktar = 0 Then Continue For
                    Dim oprler() As String = r!URTRECOPR.ToString.Split(";"c)
                    For sira As Integer = 1 To oprler.Length
                        Dim opr As String = oprler(sira - 1).Trim
                        Dim satir = MaliyetHesaplaTeorikSatir(r!URTRECSTKKOD.ToString, satirMiktar, komut, gcFlag.ToString, fisTipleri, kaynaklar, opr, If(opr = "", 0, sira),
                                                              r!URTRECOPR.ToString, r!URTRECOPRSURE.ToString, r!URTRECSETUPSURE.ToString, r!URTRECISTASYON.ToString)
                        Uretim.MaliyetToplaminaEkle(sonuc, satir)
                        If satir.MaliyetsizSaha Then sonuc.MaliyetsizSaha = True
                    Next
                Next
                sonuc.BirimMaliyet = sonuc.ToplamMaliyet
                sonuc.BirimMaliyetEuro = sonuc.ToplamMaliyetEuro
                sonuc.BirimMaliyetUsd = sonuc.ToplamMaliyetUsd
                Return sonuc
            End If

            Return SatinalmaMaliyeti(komut, stkKod, 1, gcFlag.ToString, fisTipleri, kaynaklar, operasyon)
        End Function

        ''' <summary>
        ''' Cost of one recipe line. Without an operation it is a purchase line priced from the latest
        ''' movement; with one, the SIRANO-th entry of the operation, time, setup and station lists
        ''' gives minutes = time × quantity + setup, priced at the station's per-minute rates.
        ''' </summary>
        Public Function MaliyetHesaplaTeorikSatir(stkKod As String, miktar As Decimal, komut As SqlClient.SqlCommand, gcFlag As String, fisTipleri As String,
                                                  kaynaklar As String, operasyon As String, siraNo As Integer, oprListe As String, sureListe As String,
                                                  setupListe As String, istasyonListe As String) As MaliyetToplam
            If operasyon = "" Then Return SatinalmaMaliyeti(komut, stkKod, miktar, gcFlag, fisTipleri, kaynaklar, "")

            Dim sonuc As New MaliyetToplam
            Dim istasyon As String = ListeDegeri(istasyonListe, siraNo)
            Dim sure As Decimal = Dakika(ListeDegeri(sureListe, siraNo)) * miktar + Dakika(ListeDegeri(setupListe, siraNo))
            komut.Parameters.Clear()
            komut.CommandText = "SELECT TOP 1 MAKISCILIKMALIYET,MAKGENELURTMALIYET FROM " & sirketName & "..TMAKINE WHERE MAKKOD=@ISTASYON"
            komut.Parameters.Add("@ISTASYON", SqlDbType.VarChar).Value = istasyon
            Dim dtMaliyet As New DataTable
            Using sa As New SqlClient.SqlDataAdapter(komut)
                sa.Fill(dtMaliyet)
            End Using
            If istasyon <> "" AndAlso dtMaliyet.Rows.Count > 0 Then
                sonuc.ToplamSure = sure
                sonuc.IscilikMaliyet = sure * Uretim.DecimalDeger(dtMaliyet.Rows(0)!MAKISCILIKMALIYET.ToString)
                sonuc.GenelUretimMaliyet = sure * Uretim.DecimalDeger(dtMaliyet.Rows(0)!MAKGENELURTMALIYET.ToString)
                Uretim.GuncelDovizBilgisiYukle(sonuc, komut)
            Else
                sonuc.MaliyetsizSaha = True
            End If
            Return Sonuclandir(sonuc, miktar)
        End Function

        ''' <summary>Price of the latest movement that passes the filters × quantity, rates of that movement's date.</summary>
        Private Shared Function SatinalmaMaliyeti(komut As SqlClient.SqlCommand, stkKod As String, miktar As Decimal, gcFlag As String,
                                                  fisTipleri As String, kaynaklar As String, operasyon As String) As MaliyetToplam
            Dim sonuc As New MaliyetToplam
            Dim dtFiyat = Uretim.MaliyetGetir(komut, stkKod, gcFlag, fisTipleri, kaynaklar, operasyon)
            If dtFiyat.Rows.Count > 0 Then
                sonuc.SatinalmaMaliyet = Uretim.DecimalDeger(dtFiyat.Rows(0)!STKHARFIYAT.ToString) * miktar
                Uretim.DovizBilgisiYukle(sonuc, komut, dtFiyat, Date.Today)
            Else
                sonuc.MaliyetsizSaha = True
            End If
            Return Sonuclandir(sonuc, miktar)
        End Function

        Private Function ReceteSatirlari(komut As SqlClient.SqlCommand, stkKod As String) As DataTable
            komut.Parameters.Clear()
            komut.CommandText = "SELECT TOP 1 URTRECKOD FROM " & sirketName & "..TURTRECFIS WHERE URTRECSTKKOD=@STKKOD ORDER BY URTRECKOD"
            komut.Parameters.Add("@STKKOD", SqlDbType.VarChar).Value = stkKod
            Dim recKod = komut.ExecuteScalar()
            Dim dt As New DataTable
            If recKod Is Nothing OrElse IsDBNull(recKod) Then Return dt
            komut.Parameters.Clear()
            komut.CommandText = "SELECT ID,PARENTID,URTRECSTKKOD,URTRECMIKTAR,URTRECOPR,URTRECOPRSURE,URTRECSETUPSURE,URTRECISTASYON FROM ..TRECETEIZLE(@RECKOD)"
            komut.Parameters.Add("@RECKOD", SqlDbType.VarChar, 40).Value = recKod.ToString
            Using sa As New SqlClient.SqlDataAdapter(komut)
                sa.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>A line's quantity for one unit of the item: its own times its parents' up the tree.</summary>
        Private Shared Function ToplamMiktar(satir As DataRow, satirlarById As Dictionary(Of String, DataRow)) As Decimal
            Dim ust As DataRow = Nothing
            Dim miktar As Decimal = Uretim.DecimalDeger(satir!URTRECMIKTAR.ToString)
            If satirlarById.TryGetValue(satir!PARENTID.ToString, ust) Then miktar *= ToplamMiktar(ust, satirlarById)
            Return miktar
        End Function

        ''' <summary>Total, unit cost (quantity 0 counts as 1) and the euro and dollar amounts.</summary>
        Private Shared Function Sonuclandir(sonuc As MaliyetToplam, miktar As Decimal) As MaliyetToplam
            sonuc.ToplamMaliyet = sonuc.SatinalmaMaliyet + sonuc.IscilikMaliyet + sonuc.GenelUretimMaliyet
            sonuc.BirimMaliyet = sonuc.ToplamMaliyet / If(miktar = 0, 1, miktar)
            Uretim.DovizMaliyetleriniHesapla(sonuc)
            Return sonuc
        End Function

        ''' <summary>The 1-based siraNo-th entry of a ';'-separated list, empty when there is none.</summary>
        Private Shared Function ListeDegeri(liste As String, siraNo As Integer) As String
            Dim parcalar() As String = If(liste, "").Split(";"c)
            Return If(siraNo >= 1 AndAlso siraNo <= parcalar.Length, parcalar(siraNo - 1).Trim, "")
        End Function

        ''' <summary>Minutes of an 'HH:MM' time; empty counts as 0.</summary>
        Private Shared Function Dakika(sure As String) As Decimal
            If sure.Trim = "" Then Return 0D
            Dim parcalar() As String = sure.Split(":"c)
            Return If(parcalar.Length = 2, CDec(parcalar(0)) * 60 + CDec(parcalar(1)), CDec(sure))
        End Function
    End Class
End Namespace

Namespace Global.ObredexCommon.Obredex.Data.PrileZo.Manage
    ''' <summary>The same class under the name the production-order screen uses.</summary>
    Public Class ManageUretim
        Inherits TTech.Manage.ManageUretim

        Public Sub New(komut As SqlClient.SqlCommand, masterName As String, kulKod As String, sirketName As String)
            MyBase.New(komut, masterName, kulKod, sirketName)
        End Sub
    End Class
End Namespace
