' Stand-in for the maker's library ObredexComponents (not to be had): the wait form shown while a list is built.
Namespace Global.ObredexComponents
    Public Class ObredexWaitForm1
        Inherits DevExpress.XtraWaitForm.WaitForm
        Private Shared acik As ObredexWaitForm1

        Public Sub New()
            SetCaption("Lütfen bekleyiniz...")
            SetDescription("İşlem yapılıyor...")
        End Sub

        ''' <summary>Shows one wait form without blocking; the caller goes on working on the same thread.</summary>
        Public Shared Sub Goster()
            Kapat()
            acik = New ObredexWaitForm1()
            acik.Show()
            Application.DoEvents()
        End Sub

        Public Shared Sub Kapat()
            If acik Is Nothing Then Return
            acik.Close()
            acik.Dispose()
            acik = Nothing
        End Sub
    End Class
End Namespace
