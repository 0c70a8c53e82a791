Imports System.Configuration
Imports ObredexCommon

''' <summary>
''' The start: reads the settings, fills Islemler and runs the screen named by the first argument
''' (none: stock cost, "recete": recipe cost, "uretim": production-order cost).
''' </summary>
Module Program
    Sub Main(args As String())
        Application.EnableVisualStyles()
        Ayarla()
        ' No argument gives an empty name, so the stock cost screen opens.
        Application.Run(Ekran(If(args.Length > 0, args(0), "")))
    End Sub

    Public Sub Ayarla()
        Dim ayar = ConfigurationManager.AppSettings
        ' Every screen shares this one command; its connection gets the Sirket connection string
        ' but is not opened here.
        Islemler.Command = New SqlClient.SqlCommand With {.Connection = New SqlClient.SqlConnection(ConfigurationManager.ConnectionStrings("Sirket").ConnectionString)}
        Islemler.ApplicationName = ayar("ApplicationName")
        Islemler.SirketName = ayar("SirketName")
        Islemler.MasterName = ayar("MasterName")
        Islemler.KulKod = ayar("KulKod")
        Islemler.LayoutPath = Environment.ExpandEnvironmentVariables(ayar("LayoutPath"))
        Islemler.HaneBoy.Fiyat = ayar("Fiyat")
        Islemler.HaneBoy.DovizFiyat = ayar("DovizFiyat")
        Islemler.HaneBoy.Miktar = ayar("Miktar")
        Try
            ' A second connection with the same string is opened and disposed here, which leaves
            ' the shared command's connection closed.
            Using baglan As New SqlClient.SqlConnection(Islemler.Command.Connection.ConnectionString)
                baglan.Open()
                Dim kmt As New SqlClient.SqlCommand("SELECT KULKISITKOD FROM " & Islemler.MasterName & "..KULKART WHERE KULKOD=@KULKOD", baglan)
                kmt.Parameters.Add("@KULKOD", SqlDbType.VarChar).Value = Islemler.KulKod
                ' A missing user (Nothing) and a NULL column (DBNull, whose ToString is empty)
                ' both end as an empty restriction code.
                Islemler.KulInfo.KULKISITKOD = If(kmt.ExecuteScalar(), "").ToString
            End Using
        Catch ex As Exception
            ' A failed connection or query is only shown as an error: KULKISITKOD is not set,
            ' startup goes on and the form still runs.
            Dim Msg As New Obredex.Editors.Messages(Islemler.ApplicationName)
            Msg.Hata(ex)
        End Try
    End Sub

    Public Function Ekran(ad As String) As Form
        ' Matching ignores case, and any other name opens the stock cost screen.
        Select Case ad.ToLower
            Case "recete" : Return New FrmMaliyetHesapRecete
            Case "uretim" : Return New FrmMaliyetHesapUretimEmri
            Case Else : Return New FrmMaliyetHesap
        End Select
    End Function
End Module
