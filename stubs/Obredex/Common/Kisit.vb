' Stand-in for the maker's shared library ObredexCommon (not to be had): a user's restriction filters.
Namespace Global.ObredexCommon.Obredex.Kisit
    Public Class Controls
        Private ReadOnly kisitKod As String
        Private ReadOnly komut As SqlClient.SqlCommand

        Public Sub New(kisitKod As String, komut As SqlClient.SqlCommand)
            Me.kisitKod = If(kisitKod, "")
            Me.komut = komut
        End Sub

        ''' <summary>
        ''' The restriction's conditions for the module and line as SQL text to add to a WHERE
        ''' clause (" AND (...)"), empty for a user without a restriction code.
        ''' </summary>
        Public Function ModulKontrol(modul As Enums.Moduller, sira As Integer) As String
            If kisitKod.Trim = "" Then Return ""
            Dim sonuc As String = ""
            Using baglan As New SqlClient.SqlConnection(komut.Connection.ConnectionString)
                baglan.Open()
                Dim kmt As New SqlClient.SqlCommand("SELECT KISITSART FROM " & Islemler.MasterName & "..KISIT WHERE KISITKOD=@KOD AND KISITMODUL=@MODUL AND KISITSIRA=@SIRA", baglan)
                kmt.Parameters.Add("@KOD", SqlDbType.VarChar).Value = kisitKod
                kmt.Parameters.Add("@MODUL", SqlDbType.Int).Value = CInt(modul)
                kmt.Parameters.Add("@SIRA", SqlDbType.Int).Value = sira
                Using dr = kmt.ExecuteReader()
                    While dr.Read()
                        sonuc &= " AND (" & dr("KISITSART").ToString & ")"
                    End While
                End Using
            End Using
            Return sonuc
        End Function
    End Class
End Namespace
