' Stand-in for the maker's shared library ObredexCommon (not to be had): the shared state the start fills.
Namespace Global.ObredexCommon
    Public Class Islemler
        Public Shared Property Command As SqlClient.SqlCommand
        Public Shared Property ApplicationName As String = ""
        Public Shared Property KulKod As String = ""
        Public Shared Property KulInfo As New KullaniciBilgi
        Public Shared Property LayoutPath As String = ""
        Public Shared Property SirketName As String = ""
        Public Shared Property MasterName As String = ""
        Public Shared Property HaneBoy As New HaneBoyBilgi

        Public Class KullaniciBilgi
            Public Property KULKISITKOD As String = ""
        End Class

        ''' <summary>Number format strings: lira prices, currency prices, quantities.</summary>
        Public Class HaneBoyBilgi
            Public Property Fiyat As String = "n2"
            Public Property DovizFiyat As String = "n5"
            Public Property Miktar As String = "n3"
        End Class
    End Class
End Namespace
