' Stand-in for the maker's library ObredexComponents (not to be had): the wait form shown while a list is built.
Namespace Global.ObredexComponents
    Public Class ObredexWaitForm1
        Inherits DevExpress.XtraWaitForm.WaitForm
        Public Sub New()
            SetCaption("Lütfen bekleyiniz...")
            SetDescription("İşlem yapılıyor...")
        End Sub

        ''' <summary>Shows the wait form without blocking, as the splash screen manager does.</summary>
        Public Shared Sub Goster()
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(ObredexWaitForm1))
        End Sub

        Public Shared Sub Kapat()
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm()
        End Sub
    End Class
End Namespace
