' Stand-in for the maker's library ObredexForms (not to be had): export of a grid view to a file.
Namespace Global.ObredexForms
    ''' <summary>Writes the view's visible columns (captions as header) and data rows, as shown, to a CSV file.</summary>
    Public Class FrmExport
        Inherits DevExpress.XtraEditors.XtraForm
        Public ReadOnly txtDosya As New DevExpress.XtraEditors.TextEdit
        Public ReadOnly btnSec As New DevExpress.XtraEditors.SimpleButton With {.Text = "..."}
        Public ReadOnly btnKaydet As New DevExpress.XtraEditors.SimpleButton With {.Text = "Kaydet"}
        Public ReadOnly btnIptal As New DevExpress.XtraEditors.SimpleButton With {.Text = "İptal", .DialogResult = DialogResult.Cancel}
        Private ReadOnly view As DevExpress.XtraGrid.Views.Grid.GridView

        Public Sub New(view As DevExpress.XtraGrid.Views.Grid.GridView, title As String)
            Me.view = view
            Text = "Dışa Aktar - " & title
            StartPosition = FormStartPosition.CenterParent
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
            ClientSize = New Size(520, 90)
            Dim ad = String.Concat(title.Select(Function(c) If(IO.Path.GetInvalidFileNameChars().Contains(c), "_"c, c)))
            txtDosya.Text = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ad & ".csv")
            Controls.Add(New DevExpress.XtraEditors.LabelControl With {.Text = "Dosya", .Location = New Point(10, 16), .AutoSize = True})
            txtDosya.SetBounds(60, 12, 410, 22)
            btnSec.SetBounds(476, 11, 34, 24)
            btnKaydet.SetBounds(324, 52, 90, 26)
            btnIptal.SetBounds(420, 52, 90, 26)
            Controls.AddRange({txtDosya, btnSec, btnKaydet, btnIptal})
            AcceptButton = btnKaydet
            CancelButton = btnIptal
            AddHandler btnSec.Click, Sub() DosyaSec()
            AddHandler btnKaydet.Click, Sub() Kaydet()
        End Sub

        Private Sub DosyaSec()
            Using dlg As New SaveFileDialog With {.Filter = "CSV (*.csv)|*.csv|Tüm dosyalar|*.*", .FileName = IO.Path.GetFileName(txtDosya.Text)}
                If dlg.ShowDialog(Me) = DialogResult.OK Then txtDosya.Text = dlg.FileName
            End Using
        End Sub

        Private Sub Kaydet()
            Dim msg As New ObredexCommon.Obredex.Editors.Messages(ObredexCommon.Islemler.ApplicationName)
            Try
                Dim dosya = txtDosya.Text.Trim
                If dosya = "" Then Return
                Dim kolonlar = view.VisibleColumns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn)().OrderBy(Function(c) c.VisibleIndex).ToList()
                Dim sb As New System.Text.StringBuilder
                sb.AppendLine(String.Join(";", kolonlar.Select(Function(c) Alan(If(c.Caption = "", c.FieldName, c.Caption)))))
                For i = 0 To view.DataRowCount - 1
                    Dim satir = i
                    sb.AppendLine(String.Join(";", kolonlar.Select(Function(c) Alan(view.GetRowCellDisplayText(satir, c)))))
                Next
                IO.File.WriteAllText(dosya, sb.ToString(), New System.Text.UTF8Encoding(True))
                msg.Mesaj("Dosya kaydedildi: " & dosya, True)
                DialogResult = DialogResult.OK
            Catch ex As Exception
                msg.Hata(ex)
            End Try
        End Sub

        Private Shared Function Alan(deger As String) As String
            deger = If(deger, "")
            If deger.IndexOfAny({";"c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return deger
            Return """" & deger.Replace("""", """""") & """"
        End Function
    End Class
End Namespace
