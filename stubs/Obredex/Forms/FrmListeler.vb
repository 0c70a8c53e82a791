' Stand-in for the maker's libraries ObredexForms, ObredexStokForms and ObredexUretimForms (not to be had): the pick lists.
Namespace Global.ObredexForms
    ''' <summary>Special codes of list number (1-5 the stock special codes, 9 the movement operation code) of a module.</summary>
    Public Class FrmListOzkod
        Inherits FrmListeTemel

        Public Class Satir
            Public Property OzKod As String
        End Class

        Public Sub New(number As Integer, modul As ObredexCommon.Obredex.Enums.Moduller)
            MyBase.New("Özel Kodlar", False,
                       "SELECT OZKKOD,OZKACIKLAMA FROM " & ObredexCommon.Islemler.SirketName & "..OZKOD WHERE OZKMODUL=@MODUL AND OZKNO=@NO ORDER BY OZKKOD",
                       {"OZKKOD", "Özel Kod", "OZKACIKLAMA", "Açıklama"},
                       New SqlClient.SqlParameter("@MODUL", SqlDbType.Int) With {.Value = CInt(modul)},
                       New SqlClient.SqlParameter("@NO", SqlDbType.Int) With {.Value = number})
        End Sub

        Public ReadOnly Property Result As List(Of Satir)
            Get
                Return Sonuc(Function(r) New Satir With {.OzKod = r("OZKKOD").ToString})
            End Get
        End Property
    End Class

    Public Class FrmListDepo
        Inherits FrmListeTemel

        Public Class Satir
            Public Property DepKod As String
        End Class

        Public Sub New(multi As Boolean)
            MyBase.New("Depolar", multi, "SELECT DEPKOD,DEPADI FROM " & ObredexCommon.Islemler.SirketName & "..DEPO ORDER BY DEPKOD",
                       {"DEPKOD", "Depo Kodu", "DEPADI", "Depo Adı"})
        End Sub

        Public ReadOnly Property Result As List(Of Satir)
            Get
                Return Sonuc(Function(r) New Satir With {.DepKod = r("DEPKOD").ToString})
            End Get
        End Property
    End Class

    Public Class FrmListKulKart
        Inherits FrmListeTemel

        Public Class Satir
            Public Property KulKod As String
        End Class

        Public Sub New()
            MyBase.New("Kullanıcılar", False, "SELECT KULKOD,KULADI FROM " & ObredexCommon.Islemler.MasterName & "..KULKART ORDER BY KULKOD",
                       {"KULKOD", "Kullanıcı Kodu", "KULADI", "Kullanıcı Adı"})
        End Sub

        Public ReadOnly Property Result As List(Of Satir)
            Get
                Return Sonuc(Function(r) New Satir With {.KulKod = r("KULKOD").ToString})
            End Get
        End Property
    End Class
End Namespace

Namespace Global.ObredexStokForms
    Public Class FrmListStk
        Inherits ObredexForms.FrmListeTemel

        Public Class Satir
            Public Property StkKod As String
            Public Property StkCinsi1 As String
        End Class

        Public Sub New(multi As Boolean)
            MyBase.New("Stok Kartları", multi, "SELECT STKKOD,STKCINSI FROM " & ObredexCommon.Islemler.SirketName & "..STKKART WITH (NOLOCK) ORDER BY STKKOD",
                       {"STKKOD", "Stok Kodu", "STKCINSI", "Stok Adı"})
        End Sub

        Public ReadOnly Property Result As List(Of Satir)
            Get
                Return Sonuc(Function(r) New Satir With {.StkKod = r("STKKOD").ToString, .StkCinsi1 = r("STKCINSI").ToString})
            End Get
        End Property
    End Class
End Namespace

Namespace Global.ObredexUretimForms
    ''' <summary>Recipes of one type; filter is the search text the list opens with.</summary>
    Public Class FrmReceteList
        Inherits ObredexForms.FrmListeTemel

        Public Class Satir
            Public Property RecKod As String
        End Class

        Public Sub New(filter As String, type As ObredexCommon.Obredex.Enums.ReceteType, multi As Boolean)
            MyBase.New("Reçeteler", multi,
                       "SELECT URTRECKOD,URTRECACIKLAMA,URTRECSTKKOD FROM " & ObredexCommon.Islemler.SirketName & "..TURTRECFIS WHERE URTRECTIP=@TIP ORDER BY URTRECKOD",
                       {"URTRECKOD", "Reçete Kodu", "URTRECACIKLAMA", "Açıklama", "URTRECSTKKOD", "Stok Kodu"},
                       New SqlClient.SqlParameter("@TIP", SqlDbType.Int) With {.Value = CInt(type)})
            txtAra.Text = filter
        End Sub

        Public ReadOnly Property Result As List(Of Satir)
            Get
                Return Sonuc(Function(r) New Satir With {.RecKod = r("URTRECKOD").ToString})
            End Get
        End Property
    End Class
End Namespace
