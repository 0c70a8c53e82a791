' Stand-in for the maker's shared library ObredexCommon (not to be had): a module's titles read from the database.
Namespace Global.ObredexCommon.Obredex.Data.Eta
    Public Class Titles
        Public Enum Type
            Ozel = 1
            AlanAdi = 2
            Eta = 3
        End Enum

        ''' <summary>Captions of the five special-code fields of a module.</summary>
        Public Class IResult
            Public Property Saha1 As String = ""
            Public Property Saha2 As String = ""
            Public Property Saha3 As String = ""
            Public Property Saha4 As String = ""
            Public Property Saha5 As String = ""
        End Class

        Private ReadOnly komut As SqlClient.SqlCommand
        Private ReadOnly modul As Enums.Moduller

        Public Sub New(komut As SqlClient.SqlCommand, modul As Enums.Moduller)
            Me.komut = komut
            Me.modul = modul
        End Sub

        ''' <summary>Reads BASLIK rows of the module and type; a field without a row keeps an empty caption.</summary>
        Public Function Islem(tip As Type) As IResult
            Dim sonuc As New IResult
            Using baglan As New SqlClient.SqlConnection(komut.Connection.ConnectionString)
                baglan.Open()
                Dim kmt As New SqlClient.SqlCommand("SELECT BASSAHA,BASADI FROM " & Islemler.SirketName & "..BASLIK WHERE BASMODUL=@MODUL AND BASTIP=@TIP ORDER BY BASSAHA", baglan)
                kmt.Parameters.Add("@MODUL", SqlDbType.Int).Value = CInt(modul)
                kmt.Parameters.Add("@TIP", SqlDbType.Int).Value = CInt(tip)
                Using dr = kmt.ExecuteReader()
                    While dr.Read()
                        Select Case CInt(dr("BASSAHA"))
                            Case 1 : sonuc.Saha1 = dr("BASADI").ToString
                            Case 2 : sonuc.Saha2 = dr("BASADI").ToString
                            Case 3 : sonuc.Saha3 = dr("BASADI").ToString
                            Case 4 : sonuc.Saha4 = dr("BASADI").ToString
                            Case 5 : sonuc.Saha5 = dr("BASADI").ToString
                        End Select
                    End While
                End Using
            End Using
            Return sonuc
        End Function
    End Class
End Namespace
