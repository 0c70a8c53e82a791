' Stand-in for the maker's shared library ObredexCommon (not to be had): the message, error and question dialogs.
Namespace Global.ObredexCommon.Obredex.Editors
    Public Class Messages
        Private ReadOnly uygulama As String

        Public Sub New(applicationName As String)
            uygulama = applicationName
        End Sub

        Public ReadOnly Property AskClose As String
            Get
                Return "Kaydedilmemiş değişiklikler var. Çıkmak istiyor musunuz?"
            End Get
        End Property

        Public Sub Hata(ex As Exception)
            Goster(ex.Message, "Hata", False, True)
        End Sub

        ''' <summary>Shows the text with an OK button; ustte keeps the dialog above other windows.</summary>
        Public Sub Mesaj(text As String, ustte As Boolean)
            Goster(text, "Bilgi", False, ustte)
        End Sub

        ''' <summary>Asks the question with OK and Cancel buttons and returns the button's result.</summary>
        Public Function Sor(text As String, ustte As Boolean) As DialogResult
            Return Goster(text, "Soru", True, ustte)
        End Function

        Private Function Goster(text As String, tur As String, soru As Boolean, ustte As Boolean) As DialogResult
            Using frm As New MesajForm(If(uygulama = "", tur, uygulama & " - " & tur), text, soru)
                frm.TopMost = ustte
                Return frm.ShowDialog()
            End Using
        End Function
    End Class

    ''' <summary>The dialog of Messages: the text, Tamam (OK) and, for a question, İptal (Cancel).</summary>
    Public Class MesajForm
        Inherits DevExpress.XtraEditors.XtraForm
        Public ReadOnly lblMesaj As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12), .TextAlign = ContentAlignment.MiddleLeft}
        Public ReadOnly btnTamam As New Button With {.Text = "Tamam", .DialogResult = DialogResult.OK, .Width = 90}
        Public ReadOnly btnIptal As New Button With {.Text = "İptal", .DialogResult = DialogResult.Cancel, .Width = 90}

        Public Sub New(baslik As String, metin As String, soru As Boolean)
            Text = baslik
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            Dim yukseklik = TextRenderer.MeasureText(metin, Font, New Size(396, 0), TextFormatFlags.WordBreak).Height
            ClientSize = New Size(420, Math.Min(Math.Max(110, yukseklik + 70), 600))
            lblMesaj.Text = metin
            Dim alt As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(6)}
            If soru Then alt.Controls.Add(btnIptal)
            alt.Controls.Add(btnTamam)
            Controls.Add(lblMesaj)
            Controls.Add(alt)
            AcceptButton = btnTamam
            CancelButton = If(soru, btnIptal, btnTamam)
            ActiveControl = btnTamam
        End Sub
    End Class
End Namespace
