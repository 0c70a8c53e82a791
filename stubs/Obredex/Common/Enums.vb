' Stand-in for the maker's shared library ObredexCommon (not to be had): the enumerations the screens name.
Namespace Global.ObredexCommon.Obredex
    Public Class Enums
        Public Enum Moduller
            Stok = 1
            Muhasebe = 2
            MaliyetHesaplama = 3
            Uretim = 4
        End Enum

        Public Enum ReceteType
            karisim = 1
        End Enum

        Public Class Design
            Public Enum Moduller
                Stok_Maliyet = 1
            End Enum
        End Class

        Public Class Eta
            Public Enum Gcflag
                Giren = 1
                Cikan = 2
            End Enum

            Public Enum AkFlag
                Acik = 0
                Kapali = 1
            End Enum
        End Class
    End Class

    ''' <summary>Conversion helper the screens construct; no member of it is called.</summary>
    Public Class Convert
    End Class
End Namespace
